' Registers an embedded license with the QuickOPC licensing manager, then returns a new Data
' Access client.
Imports System.Reflection
Imports OpcLabs.BaseLib.ComponentModel
Imports OpcLabs.EasyOpc.DataAccess


Friend Class Licensing

    Friend Shared Function RegisterKey() As OpcLabs.EasyOpc.DataAccess.IEasyDAClient

        ' Looks the key up by name among the executing assembly's resources.
        LicensingManagement.Instance.RegisterManagedResource(
            "QuickOPC",
            "Multipurpose",
            Assembly.GetExecutingAssembly(),
            "HiQuadOPCWPF.Key-Permanent-ShareIt-1999322259-20190401.bin"
            )

        Return New OpcLabs.EasyOpc.DataAccess.EasyDAClient

    End Function
End Class
