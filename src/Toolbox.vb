Module Toolbox

    ''' <summary>
    ''' Appends the text as a new line to the info box of the main window and scrolls to its end.
    ''' </summary>
    Public Sub AppendInfoText(strText As String)

        Dim objMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)

        objMainWindow.tbxInfo.AppendText(strText & Environment.NewLine)
        objMainWindow.tbxInfo.ScrollToEnd()

    End Sub

End Module
