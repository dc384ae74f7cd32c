' At startup, runs the GOarchive setup against the shared manager and its configured entrepot
' path, and cancels the launch when setup fails. At shutdown, clears the manager.
Option Strict On
Option Explicit On

Imports Daltatia.GOarchive

Namespace My
Partial Friend Class MyApplication

#Region "Evènements"
    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
        Dim setup As New Global.Daltatia.GOarchive.Application.Setup
        e.Cancel = Not setup.Execute(ModGOarchiveEntrepotApp.Manager, ModGOarchiveEntrepotApp.Manager.Config.EntrepotPath)
    End Sub
    Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shutdown
        ModGOarchiveEntrepotApp.Manager = Nothing
    End Sub
#End Region

End Class
End Namespace
