' Holds process-wide shared state: the Sage commercial and accounting application objects,
' database access handles, Swiss QR code settings and a media folder path, with the commercial
' file parameters loaded on first read.
Imports FenvaRio.Sage.SageSQL

Module ModuleMain

    Private _DossierParamCial As Objets100cLib.IBPDossierParamCial

    Public Property CIALApplication As Objets100cLib.BSCIALApplication100c

    Public Property CPTAApplication As Objets100cLib.BSCPTAApplication100c

    Public Property WiseUpScribeDatabase As FenvaRio.WiseUp.Scribe.WiseUpScribeDatabase = Nothing

    Public Property SwissQRCodeConfiguration As SwissQRCodeConfiguration = New SwissQRCodeConfiguration

    Public Property DossierParamCial As Objets100cLib.IBPDossierParamCial
        Get
            ' Loads only when nothing is cached and the commercial application is set and open;
            ' otherwise it returns the cache, which stays Nothing until then.
            If (_DossierParamCial Is Nothing AndAlso Not CIALApplication Is Nothing AndAlso CIALApplication.IsOpen) Then
                _DossierParamCial = CIALApplication.FactoryDossierParam.List(1)
            End If
            Return _DossierParamCial
        End Get
        Set(value As Objets100cLib.IBPDossierParamCial)
            ' Assigning Nothing makes the next Get reload the parameters from the open
            ' application.
            _DossierParamCial = value
        End Set
    End Property

    ''' <summary>
    ''' Objet d'accès direct à la base de données ouverte par Sage CIAL 100c.
    ''' </summary>
    Public Property SageSQL As SageSQL = Nothing

    Public Property MultiMediaFolder As String = ""

End Module
