' Stand-in for the OPC DA client of the QuickOPC component, which no registry here serves.
' It talks to the in-memory server stand-in in OpcDaServer.vb.
Namespace Global.OpcLabs.EasyOpc.DataAccess

    Public Delegate Sub EasyDAItemChangedEventHandler(sender As Object, e As OperationModel.EasyDAItemChangedEventArgs)

    Public Interface IEasyDAClient
    End Interface

    Public Class EasyDAClient
        Implements IEasyDAClient

        ''' <summary>
        ''' What the registered licences give, by name; no licence is ever registered here, so it stays empty.
        ''' </summary>
        Public ReadOnly Property LicenseInfo As New Dictionary(Of String, Object)

        Public Event ItemChanged As EasyDAItemChangedEventHandler

        Public Function ReadItemValue(strMachine As String, strServer As String, strItem As String) As Object
            Return OpcDaServer.Read(strMachine, strServer, strItem)
        End Function

        Public Sub WriteItemValue(strMachine As String, strServer As String, strItem As String, objValue As Object)
            OpcDaServer.Write(strMachine, strServer, strItem, objValue)
        End Sub

        ''' <summary>
        ''' Raises ItemChanged whenever the item is written; the update rate in ms is not needed in memory.
        ''' </summary>
        Public Sub SubscribeItem(strMachine As String, strServer As String, strItem As String, intUpdateRate As Integer)
            OpcDaServer.Subscribe(Me, strMachine, strServer, strItem)
        End Sub

        Friend Sub OnItemChanged()
            RaiseEvent ItemChanged(Me, New OperationModel.EasyDAItemChangedEventArgs())
        End Sub

    End Class

End Namespace

Namespace Global.OpcLabs.EasyOpc.DataAccess.OperationModel

    Public Class EasyDAItemChangedEventArgs
        Inherits EventArgs
    End Class

End Namespace

Namespace Global.OpcLabs.EasyOpc.OperationModel

    Public Class OpcException
        Inherits Exception

        Public Sub New(strMessage As String)
            MyBase.New(strMessage)
        End Sub

    End Class

End Namespace
