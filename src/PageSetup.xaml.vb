Imports OpcLabs.EasyOpc.DataAccess

Partial Public Class PageSetup

    Dim objOpcDa As EasyDAClient

    ''' <summary>
    ''' Keeps the OPC client of the main window and shows the OPC server and data point it talks to.
    ''' </summary>
    Public Sub New(objClient As EasyDAClient)

        InitializeComponent()
        objOpcDa = objClient
        tbkServer.Text = "OPC-Server: " & MainWindow.OPC_SERVER
        tbkDataPoint.Text = "Datenpunkt: " & MainWindow.OPC_DATA_POINT

    End Sub

End Class
