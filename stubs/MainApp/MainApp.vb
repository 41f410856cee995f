' Stand-in for the main program that AutoUpdate starts when it is done: it appends one line with
' its arguments to MainApp.log in the working directory and exits.
Imports System.IO

Module MainApp
    Sub Main(ByVal args As String())
        File.AppendAllText("MainApp.log", String.Join(" ", args) & Environment.NewLine)
    End Sub
End Module
