' Helpers for the EDOKA document plug-in: building document file paths from the current
' application data row, taking the file name from a path, reading Office settings from an XML
' file, and opening a stored document. show_office ties these together: it loads the document
' record, builds a timestamped path with Get_Filename, writes the content there through DocMgmt
' and launches the file.
Option Explicit On

Namespace EDOKA
Public Class clsDivFnkt


    ''' <summary>
    ''' Result is the logical drive, then the document folder, a backslash, then fi.
    ''' </summary>
    Public Function Get_Filename(ByVal fi As String, ByVal partnernr As String) As String
        Get_Filename = ""
        Dim x As String
        x = Applikationsdaten.Rows(AppldataRow).Item("logisches_Laufwerk") & _
             Applikationsdaten.Rows(AppldataRow).Item("pfad_dokumente") + "\"
        Get_Filename = x & fi
    End Function


    Public Function ExtractFilename(ByVal x As String) As String
        Dim y
        y = Split(x, "\")
        On Error Resume Next
        Err.Clear()
        Dim i As Integer = -1
        ' Reads elements until indexing past the end raises an error; the last successful
        ' assignment stays as the result, so "C:\a\b.doc" gives "b.doc".
        Do Until Err.Number <> 0
            i = i + 1
            ExtractFilename = y(i)
        Loop
    End Function

    Public Function XML_Param(ByVal Type As String) As String
        Dim doc As New System.Xml.XmlDocument
        doc.XmlResolver = Nothing
        ' The file name is appended directly, so the temporary folder path must already end in a
        ' separator.
        doc.Load(Applikationsdaten.Rows(AppldataRow).Item("pfad_temporaer_dokumente") + "Office_2010.xml")
        ' Keys are matched case-insensitively; unknown keys return an empty string.
        Select Case UCase(Type)
            Case "WORD_1"
                XML_Param = doc.SelectSingleNode("/Configuration/Word_1").InnerText
            Case "WORD_2"
                XML_Param = doc.SelectSingleNode("/Configuration/Word_2").InnerText
            Case "WORD_3"
                XML_Param = doc.SelectSingleNode("/Configuration/Word_3").InnerText
            Case "WORD_4"
                XML_Param = doc.SelectSingleNode("/Configuration/Word_4").InnerText
            Case "EXCEL_1"
                XML_Param = doc.SelectSingleNode("/Configuration/Excel_1").InnerText
            Case "EXCEL_2"
                XML_Param = doc.SelectSingleNode("/Configuration/Excel_2").InnerText
            Case "EXCEL_3"
                XML_Param = doc.SelectSingleNode("/Configuration/Excel_3").InnerText
            Case "EXCEL_4"
                XML_Param = doc.SelectSingleNode("/Configuration/Excel_4").InnerText
            Case "TKBMAKROLIB"
                XML_Param = doc.SelectSingleNode("/Configuration/QUAVARELMakroLib").InnerText
            Case Else
                XML_Param = ""
        End Select
    End Function

    Public Sub show_office(ByVal dokumentid As String, ByVal formx As System.Windows.Forms.Form)
        Dim doc As New edokadb.clsDokument
        Dim myDoc As New DocMgmt
        Dim filename As String

        doc.cpMainConnectionProvider = conn
        doc.sDokumentid = dokumentid
        doc.SelectOne()

        Try
            ' The "View_" prefix and timestamp give each viewing its own file name, down to the
            ' second.
            filename = DivFnkt.Get_Filename("View_" & Format(Now, "yyyyMMddHHmmss") & "_" & doc.sDokumentname.Value, "")

            ' If the content cannot be written to the file, nothing is opened.
            If myDoc.Get_From_DB(doc.sDokumentid.Value, filename, "") = False Then
                doc.Dispose()
                myDoc = Nothing
                Exit Sub
            End If

            doc.Dispose()
            myDoc = Nothing
            ' Opens the file with the application associated with its extension.
            Process.Start(filename)
        Catch
            Exit Sub
        End Try
    End Sub

End Class
End Namespace
