Imports System.IO

Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            log4net.Config.BasicConfigurator.Configure()
            InstallCommandList()
        End Sub

        ''' <summary>
        ''' Writes the shipped command list to the path that Terminal_Load opens, when no file is there.
        ''' </summary>
        Friend Shared Sub InstallCommandList()
            Dim folder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\Cybevel\Terminal\"
            If Not File.Exists(folder + "CommandList.xlsx") Then
                Directory.CreateDirectory(folder)
                File.WriteAllBytes(folder + "CommandList.xlsx", My.Resources.CommandList)
            End If
        End Sub
    End Class
End Namespace
