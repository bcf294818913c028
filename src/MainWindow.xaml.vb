' Drives one OPC Data Access server through a single client that Loaded creates and every other
' member reuses, so no OPC call may run before Loaded. On load it logs the license serial number,
' writes the PC's clock to the device and shows the welcome page. Menu items read the device clock
' back or pass the same client to the setup page.
Imports System.Windows.Threading
Imports OpcLabs.EasyOpc.DataAccess

Partial Public Class MainWindow

    Public Event FireXmlRead(val As Integer)
    Dim objOpcDa As EasyDAClient
    Dim lngStartUnix As Long = 0
    Const OPC_HMI_OPC_READY As Integer = 1000
    Const OPC_START_MEAS As Integer = 1001

    Public Const OPC_SERVER As String = "Softing.OPC.DF.Configuration1.DA"
    ''' <summary>
    ''' Item IDs join this prefix with a dotted path, e.g. QMG700_TREAMS.General.DeviceName.
    ''' </summary>
    Public Const OPC_DATA_POINT As String = "QMG700_TREAMS"

    Dim evtXmlDataChanged As OpcLabs.EasyOpc.DataAccess.EasyDAItemChangedEventHandler


    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        objOpcDa = Licensing.RegisterKey()
        ' Converted to UInteger, then to text, so the serial shows as a plain number.
        Toolbox.AppendInfoText(CStr(CUInt(objOpcDa.LicenseInfo.Item("Multipurpose.SerialNumber"))))
        ' SetQmgTime logs and swallows OPC errors, so navigation still happens if the device is
        ' unreachable.
        SetQmgTime()
        frmMain.NavigationService.Navigate(New PageWelcome())

    End Sub

    Private Sub ItmInfo_Click(sender As Object, e As RoutedEventArgs) Handles itmInfo.Click

        Try
            ' An OpcException is shown in the info text instead of propagating.
            Toolbox.AppendInfoText(CStr(objOpcDa.ReadItemValue("", OPC_SERVER, OPC_DATA_POINT & ".General.Time.DateTime_ActualValue")))
        Catch ex As OpcLabs.EasyOpc.OperationModel.OpcException
            Toolbox.AppendInfoText(ex.Message)
        End Try

    End Sub

    Private Sub itmConnect_Click(sender As Object, e As RoutedEventArgs) Handles itmConnect.Click

        frmMain.NavigationService.Navigate(New PageSetup(objOpcDa))

    End Sub


#Region "OPC Simulation"


    ''' <summary>
    '''   Update OPC Server with actual time
    ''' </summary>
    ''' <returns>Int. 0: Everything is fine | 1: Exception, why?</returns>
    Private Function SetQmgTime() As Integer

        Dim strTime As String
        Dim strDeviceName As String

        ' Local 24-hour time to the second, as text.
        strTime = Now.ToString("yyyy-MM-dd HH:mm:ss")
        ' The first OpcException skips the remaining calls and returns 1, so the success message
        ' is never logged.
        Try
            objOpcDa.WriteItemValue("", OPC_SERVER, OPC_DATA_POINT & ".General.Time.DateTime_SetValue", strTime)
            objOpcDa.WriteItemValue("", OPC_SERVER, OPC_DATA_POINT & ".General.Time.Command", 1)
            strDeviceName = CStr(objOpcDa.ReadItemValue("", OPC_SERVER, OPC_DATA_POINT & ".General.DeviceName"))
        Catch ex As OpcLabs.EasyOpc.OperationModel.OpcException
            Toolbox.AppendInfoText(ex.Message)
            Return 1
        End Try

        Toolbox.AppendInfoText(String.Format("{0} Zeit gesetzt", strDeviceName))

        Return 0
    End Function


#End Region

    Private Sub SubscribeXmlData()

        evtXmlDataChanged = New EasyDAItemChangedEventHandler(AddressOf XmlOpcDataChanged)

        AddHandler objOpcDa.ItemChanged, evtXmlDataChanged
        ' Recorded after attaching the handler and before subscribing; the Double result is stored
        ' in a Long.
        lngStartUnix = (DateTime.UtcNow - DateTime.UnixEpoch).TotalMilliseconds

        'OPC Subscribe
        Try
            ' 2000 is the requested update rate in milliseconds.
            objOpcDa.SubscribeItem("", OPC_SERVER, OPC_DATA_POINT & ".General.DataPump.XMLdata.ActualMeasuredDataNumber", 2000)
        Catch ex As OpcLabs.EasyOpc.OperationModel.OpcException
            Toolbox.AppendInfoText("Fehler Subscribe: " & ex.Message)
        End Try

        ' Logged even when subscribing failed.
        Toolbox.AppendInfoText("XML subscribed...: ")


    End Sub

    Private Sub OnXmlRead(val As Integer) Handles MyClass.FireXmlRead

    End Sub

    Private Sub XmlOpcDataChanged(ByVal Sender As Object, ByVal e As OpcLabs.EasyOpc.DataAccess.OperationModel.EasyDAItemChangedEventArgs)

    End Sub

    Public Async Sub ReadHMiCommand()

        Dim intFanSpeed As Integer = CInt(objOpcDa.ReadItemValue("", OPC_SERVER, OPC_DATA_POINT & ".General.Fan.Speed"))
        ' The read above runs synchronously on the calling thread; only this 200 ms wait yields.
        Await Task.Delay(200)

    End Sub


End Class
