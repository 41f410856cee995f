''' <summary>
''' Starts the update form with visual styles, passing the command-line arguments to its constructor
''' only when any are given.
''' </summary>
Friend Module Program
    ''' <summary>
    ''' 应用程序的主入口点。
    ''' </summary>
    <STAThread()> _
    Public Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        If args.Length = 0 Then
            Application.Run(New FrmUpdate())
        Else
            Application.Run(New FrmUpdate(args))
        End If
    End Sub
End Module
