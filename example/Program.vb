' The host's part (example, not the real host): reads App.config, logs the user in and shows the
' plug-in's BerichtMain in a window.
Imports System.Configuration
Imports System.Windows.Forms
Imports TORTERIO.BLL.DRARALIO
Imports TORTERIO.XMLStructure

Public Module Program
    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        Dim ds As TORTERIODataSource = XMLProject.ActiveProject.GetDataSource(ConfigurationManager.AppSettings("DataSource"))
        If Not DRARALIOSecurityProvider.Login(ds, ConfigurationManager.AppSettings("Login")) Then
            MessageBox.Show("Anmeldung fehlgeschlagen: " & ConfigurationManager.AppSettings("Login"))
            Return
        End If
        Dim host As New Form With {.Text = "TORTERIO - Berichtsmanagement", .Width = 1300, .Height = 700, .WindowState = FormWindowState.Maximized}
        host.Controls.Add(New GarlaRen.BerichtMain With {.Dock = DockStyle.Fill})
        Application.Run(host)
    End Sub
End Module
