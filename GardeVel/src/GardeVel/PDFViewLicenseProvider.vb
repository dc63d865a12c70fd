Namespace GardeVel
''' <summary>
''' The licence provider named by the PDFView attribute: the framework's file-based provider.
''' </summary>
Public Class PDFViewLicenseProvider
    Inherits System.ComponentModel.LicFileLicenseProvider
End Class
End Namespace
