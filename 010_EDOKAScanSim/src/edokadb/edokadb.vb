' Declares an error code whose only value is AllOk, and a contract for insert, update, delete and
' select operations that return success flags or tables.
Namespace edokadb

    Public Enum LLBLError
        AllOk = 0
    End Enum

    Public Interface ICommonDBAccess

        Function Insert() As Boolean
        Function Update() As Boolean
        Function Delete() As Boolean
        Function SelectOne() As DataTable
        Function SelectAll() As DataTable

    End Interface

End Namespace
