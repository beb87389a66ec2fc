' Presents a company file record from Objets100cLib as a read-only object whose properties carry
' French display names, so a property grid or binding shows readable labels. Each scalar property
' reads through to the wrapped IBPDossier2 on every access. When no record was passed in, text
' properties fall back to an empty string and date properties to the default DateTime. The address
' and telecom sub-objects are wrapped on first read, and the same wrapper is returned afterwards.
Imports DM = FenvaRio.Sage.ObjetsMetiers.DataModel
Namespace OMObjects
	Public Class Dossier
		''' <summary>
		''' Wrapped record, which may be Nothing; every property checks it before reading it.
		''' </summary>
		Private _IBPDossier2 As Objets100cLib.IBPDossier2
		''' <summary>
		''' Cached wrappers built on the first read of Adresse and Telecom; they stay Nothing while
		''' no record is wrapped.
		''' </summary>
		Private _Adresse As Adresse = Nothing
		Private _Telecom As Telecom = Nothing

#Region "Constructeurs"
		Public Sub New(ByVal IBPDossier As Objets100cLib.IBPDossier2)
			_IBPDossier2 = IBPDossier
		End Sub
#End Region

		<ComponentModel.DisplayName("Adresse")> _
		Public ReadOnly Property Adresse() As Adresse
			Get
				If _IBPDossier2 IsNot Nothing Then
					' Built once and reused, so repeated reads give the same Adresse instance;
					' without a record the field is never filled and Nothing comes back.
					If _Adresse Is Nothing Then _Adresse = New Adresse(_IBPDossier2.Adresse)
					Return _Adresse
				Else
					Return _Adresse
				End If
			End Get
		End Property
		<ComponentModel.DisplayName("Code APE")> _
		Public ReadOnly Property D_Ape() As String
			Get
				Return If(_IBPDossier2 IsNot Nothing, _IBPDossier2.D_Ape, "")
			End Get
		End Property
		<ComponentModel.DisplayName("Date d’archivage")> _
		Public ReadOnly Property D_ArchivPeriod() As DateTime
			Get
				' Nothing here becomes the default DateTime, 1 January of year 1. A stored date of
				' 1900-12-31 has Year 1900, fails the test and is returned as that default too.
				Return If(_IBPDossier2 IsNot Nothing AndAlso _IBPDossier2.D_ArchivePeriod.Year > 1900, _IBPDossier2.D_ArchivePeriod, Nothing)
			End Get
		End Property
		<ComponentModel.DisplayName("Date de la dernière période clôturée")> _
		Public ReadOnly Property D_CloturePeriod() As DateTime
			Get
				' Same rule as the archive date: the default DateTime stands for both a missing
				' record and any year up to 1900.
				Return If(_IBPDossier2 IsNot Nothing AndAlso _IBPDossier2.D_CloturePeriod.Year > 1900, _IBPDossier2.D_CloturePeriod, Nothing)
			End Get
		End Property
		<ComponentModel.DisplayName("Commentaire")> _
		Public ReadOnly Property D_Commentaire() As String
			Get
				Return If(_IBPDossier2 IsNot Nothing, _IBPDossier2.D_Commentaire, "")
			End Get
		End Property
		<ComponentModel.DisplayName("E-Mail client")> _
		Public ReadOnly Property D_EMail() As String
			Get
				Return If(_IBPDossier2 IsNot Nothing, _IBPDossier2.D_EMail, "")
			End Get
		End Property
		<ComponentModel.DisplayName("E-Mail Expert-Comptable")> _
		Public ReadOnly Property D_EMailExpert() As String
			Get
				Return If(_IBPDossier2 IsNot Nothing, _IBPDossier2.D_EMailExpert, "")
			End Get
		End Property
		<ComponentModel.DisplayName("Intitulé Expert-Comptable")> _
		Public ReadOnly Property D_Expert() As String
			Get
				Return If(_IBPDossier2 IsNot Nothing, _IBPDossier2.D_Expert, "")
			End Get
		End Property
		<ComponentModel.DisplayName("Format quantité")> _
		Public ReadOnly Property D_FormatQtes() As String
			Get
				Return If(_IBPDossier2 IsNot Nothing, _IBPDossier2.D_FormatQtes, "")
			End Get
		End Property
		<ComponentModel.DisplayName("Numéro d'identifiant")> _
		Public ReadOnly Property D_Identifiant() As String
			Get
				Return If(_IBPDossier2 IsNot Nothing, _IBPDossier2.D_Identifiant, "")
			End Get
		End Property
		<ComponentModel.DisplayName("Numéro de dossier Expert-Comptable")> _
		Public ReadOnly Property D_NumDossier() As String
			Get
				Return If(_IBPDossier2 IsNot Nothing, _IBPDossier2.D_NumDossier, "")
			End Get
		End Property
		<ComponentModel.DisplayName("Activité")> _
		Public ReadOnly Property D_Profession() As String
			Get
				Return If(_IBPDossier2 IsNot Nothing, _IBPDossier2.D_Profession, "")
			End Get
		End Property
		<ComponentModel.DisplayName("Raison sociale")> _
		Public ReadOnly Property D_RaisonSoc() As String
			Get
				Return If(_IBPDossier2 IsNot Nothing, _IBPDossier2.D_RaisonSoc, "")
			End Get
		End Property
		<ComponentModel.DisplayName("SIRET")> _
		Public ReadOnly Property D_Siret() As String
			Get
				Return If(_IBPDossier2 IsNot Nothing, _IBPDossier2.D_Siret, "")
			End Get
		End Property
		<ComponentModel.DisplayName("Télécommunications")> _
		Public ReadOnly Property Telecom() As Telecom
			Get
				If _IBPDossier2 IsNot Nothing Then
					' Same lazy caching as Adresse.
					If _Telecom Is Nothing Then _Telecom = New Telecom(_IBPDossier2.Telecom)
					Return _Telecom
				Else
					Return _Telecom
				End If
			End Get
		End Property

	End Class
End Namespace
