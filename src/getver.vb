''' <summary>
''' Tray mode of the main window and reading of remote XML documents (update.xml, METAR reports).
''' </summary>
Module getver

    ''' <summary>
    ''' True hides the window to the tray, where its icon stays; False shows it again in front.
    ''' </summary>
    Sub Trymod(ByVal tray As Boolean)
        If tray Then
            Form1.Hide()
        Else
            Form1.Show()
            Form1.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Returns the text of the first element called name in the XML document at url, or a
    ''' readable reason when the document can't be had or has no such element.
    ''' </summary>
    Function Get_xml_file(ByVal url As String, ByVal name As String) As String
        Try
            Dim doc As New Xml.XmlDocument()
            doc.Load(url)
            Dim found = doc.GetElementsByTagName(name)
            If found.Count = 0 Then Return "No " & name & " found"
            Return found(0).InnerText
        Catch ex As Exception
            Return "Could not read " & name & ": " & ex.Message
        End Try
    End Function

End Module
