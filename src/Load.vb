''' <summary>
''' Start-up work for the main window, called from Form1_Load.
''' </summary>
Module Load

    ''' <summary>
    ''' Replaces the designer's placeholder title with the program's name and version.
    ''' </summary>
    Sub init()
        Form1.Text = My.Application.Info.Title & " " & My.Application.Info.Version.ToString()
    End Sub

End Module
