' Stand-in for the licence registration of the QuickOPC component, which no registry here serves.
' It always refuses: no key is made, shipped or accepted here.

Namespace Global.OpcLabs.BaseLib.ComponentModel

    Public NotInheritable Class LicensingManagement

        Public Shared ReadOnly Property Instance As New LicensingManagement

        ''' <summary>
        ''' Refuses every licence: throws a LicenseException naming the component, the licence and the resource.
        ''' </summary>
        Public Sub RegisterManagedResource(strComponent As String, strLicenseName As String, objAssembly As Assembly, strResourceName As String)
            Throw New LicenseException(GetType(LicensingManagement), Nothing,
                String.Format("Licence '{0}' of {1} refused: resource '{2}' of {3} is not accepted.",
                              strLicenseName, strComponent, strResourceName, objAssembly.GetName().Name))
        End Sub

    End Class

End Namespace
