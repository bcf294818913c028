' Stand-in for the OPC DA server (Softing.OPC.DF.Configuration1.DA with its QMG 700 device), which can't be had here:
' an in-memory table of item values per machine and server, shared by all clients in this process.
Imports OpcLabs.EasyOpc.OperationModel

Namespace Global.OpcLabs.EasyOpc.DataAccess

    Friend Module OpcDaServer

        Private ReadOnly dicValues As New Dictionary(Of (String, String, String), Object)
        Private ReadOnly dicSubscribers As New Dictionary(Of (String, String, String), List(Of EasyDAClient))

        ''' <summary>
        ''' Returns the stored value; throws OpcException naming the item where none is stored.
        ''' </summary>
        Friend Function Read(strMachine As String, strServer As String, strItem As String) As Object
            Dim objValue As Object = Nothing
            If Not dicValues.TryGetValue((strMachine, strServer, strItem), objValue) Then
                Throw New OpcException(String.Format("Item '{0}' of server '{1}' holds no value.", strItem, strServer))
            End If
            Return objValue
        End Function

        ''' <summary>
        ''' Stores the value and tells each client that subscribed to the item.
        ''' </summary>
        Friend Sub Write(strMachine As String, strServer As String, strItem As String, objValue As Object)
            dicValues((strMachine, strServer, strItem)) = objValue
            Dim lstClients As List(Of EasyDAClient) = Nothing
            If dicSubscribers.TryGetValue((strMachine, strServer, strItem), lstClients) Then
                For Each objClient In lstClients
                    objClient.OnItemChanged()
                Next
            End If
        End Sub

        Friend Sub Subscribe(objClient As EasyDAClient, strMachine As String, strServer As String, strItem As String)
            Dim lstClients As List(Of EasyDAClient) = Nothing
            If Not dicSubscribers.TryGetValue((strMachine, strServer, strItem), lstClients) Then
                lstClients = New List(Of EasyDAClient)
                dicSubscribers((strMachine, strServer, strItem)) = lstClients
            End If
            lstClients.Add(objClient)
        End Sub

    End Module

End Namespace
