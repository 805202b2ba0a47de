Imports System.ServiceProcess

Namespace ProgUpdate
Module modMain

    ''' <summary>
    ''' Splits the raw command line on single spaces, so repeated spaces give empty entries and
    ''' quoted arguments are split too.
    ''' </summary>
    Public Function GetCommandLineArgs() As String()
        'Define the command line variable (CML)
        Dim strCML As String
        strCML = Command()
        Dim splt As String = " "
        Return strCML.Split(splt.ToCharArray())
    End Function

    Public Sub Main()

        Application.Run(New Form1())

        Application.Exit()

    End Sub

End Module
End Namespace
