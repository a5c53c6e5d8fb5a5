Namespace edokadb

    ''' <summary>
    ''' WordLib only creates these; no member of them is used.
    ''' </summary>
    Public Class clsMyDokumentDaten
    End Class

    Public Class clsDokumenttyp
    End Class

    Public Class clsOffice_vorlage
    End Class

End Namespace
