Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.esriSystem

''' <summary>
''' The host version whose settings this program edits, and the licence request made at start.
''' </summary>
Friend Class LicenseInitializer

    ''' <summary>
    ''' The settings live under Software\ESRI\Desktop plus this version.
    ''' </summary>
    Public Const PRODUCT_VERSION As String = "10.0"

    ''' <summary>
    ''' Asks the host's licence service for a licence. Returns False when it is refused.
    ''' </summary>
    Public Shared Function InitializeApplication() As Boolean
        Dim oAoInitialize As IAoInitialize = New AoInitializeClass
        Return oAoInitialize.Initialize(esriLicenseProductCode.esriLicenseProductCodeBasic) = esriLicenseStatus.esriLicenseCheckedOut
    End Function

End Class
