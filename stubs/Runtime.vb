' Stand-in for the GIS host's runtime binding and licence manager (ESRI.ArcGIS, ESRI.ArcGIS.esriSystem).
' Bind binds to this stand-in. AoInitialize is the host's licence check: no licence is to be had here,
' so it refuses every product and every extension, always.
Namespace ESRI.ArcGIS
    Public Enum ProductCode
        EngineOrDesktop
    End Enum

    Public Class RuntimeManager
        Public Shared Function Bind(ByVal eProduct As ProductCode) As Boolean
            Return True
        End Function
    End Class
End Namespace

Namespace ESRI.ArcGIS.esriSystem
    Public Enum esriLicenseProductCode
        esriLicenseProductCodeBasic
        esriLicenseProductCodeStandard
        esriLicenseProductCodeAdvanced
        esriLicenseProductCodeEngine
    End Enum

    Public Enum esriLicenseExtensionCode
        esriLicenseExtensionCodeBusiness
    End Enum

    Public Enum esriLicenseStatus
        esriLicenseAvailable
        esriLicenseNotLicensed
        esriLicenseAlreadyInitialized
    End Enum

    Public Interface IAoInitialize
        Function Initialize(ByVal eProduct As esriLicenseProductCode) As esriLicenseStatus
        Function CheckOutExtension(ByVal eExtension As esriLicenseExtensionCode) As esriLicenseStatus
    End Interface

    Public Class AoInitialize
        Implements IAoInitialize

        Public Function Initialize(ByVal eProduct As esriLicenseProductCode) As esriLicenseStatus Implements IAoInitialize.Initialize
            Return esriLicenseStatus.esriLicenseNotLicensed
        End Function

        Public Function CheckOutExtension(ByVal eExtension As esriLicenseExtensionCode) As esriLicenseStatus Implements IAoInitialize.CheckOutExtension
            Return esriLicenseStatus.esriLicenseNotLicensed
        End Function
    End Class
End Namespace
