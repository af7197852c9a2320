' A stand-in for the service's end of the helper's pipe. The service is another program and not
' part of this project: this one only opens the pipe that the helper's -first-run writes to, and
' prints the line that each helper sends, until it is stopped.
Imports System.IO
Imports System.IO.Pipes

Module Program

    ' The same name as ServiceHubHelper.ServicePipeName in the helper.
    Private Const PipeName As String = "ServiceHubHelperPipe"

    Sub Main()
        Do
            Using pipe As New NamedPipeServerStream(PipeName, PipeDirection.In)
                pipe.WaitForConnection()
                Console.WriteLine(New StreamReader(pipe).ReadLine())
            End Using
        Loop
    End Sub

End Module
