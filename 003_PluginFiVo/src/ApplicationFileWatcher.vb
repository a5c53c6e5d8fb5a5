''' <summary>
''' Watches the Office window of a document: while started it checks every second whether the
''' window (WindowName) still exists and raises DocumentClosed once it is gone, then stops.
''' </summary>
Public Class ApplicationFileWatcher
    Public Enum appType
        Word
    End Enum

    Public Event DocumentClosed()

    Private WithEvents m_Timer As New System.Windows.Forms.Timer With {.Interval = 1000}
    Private m_Filename As String
    Private m_ApplicationType As appType

    ''' <summary>
    ''' File name of the document, without its folder.
    ''' </summary>
    Public Property Filename() As String
        Get
            Return m_Filename
        End Get
        Set(ByVal Value As String)
            m_Filename = Value
        End Set
    End Property

    Public Property ApplicationType() As appType
        Get
            Return m_ApplicationType
        End Get
        Set(ByVal Value As appType)
            m_ApplicationType = Value
        End Set
    End Property

    ''' <summary>
    ''' Title of Word's window showing the document.
    ''' </summary>
    Public ReadOnly Property WindowName() As String
        Get
            Return m_Filename & " - Microsoft Word"
        End Get
    End Property

    ''' <summary>
    ''' Whether the document's window exists now. A failed call (no user32) counts as no window.
    ''' </summary>
    Public ReadOnly Property doc_is_active() As Boolean
        Get
            Try
                Return Win32API.FindWindow(Nothing, WindowName) <> 0
            Catch
                Return False
            End Try
        End Get
    End Property

    Public Sub Start()
        m_Timer.Start()
    End Sub

    Public Sub Stopp()
        m_Timer.Stop()
    End Sub

    Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        If Not doc_is_active Then
            m_Timer.Stop()
            RaiseEvent DocumentClosed()
        End If
    End Sub
End Class
