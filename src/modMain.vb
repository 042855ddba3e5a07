Module modMain
    ''' <summary>
    ''' Starts the program with its one window.
    ''' </summary>
    <STAThread()> Sub Main()
        Application.Run(New frmProcessor)
    End Sub
End Module
