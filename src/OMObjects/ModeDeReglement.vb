' Wraps a payment method record (IBPReglement3) as read-only text properties with French display
' names, returning empty strings when no record was supplied.
Imports DM = FenvaRio.Sage.ObjetsMetiers.DataModel
Imports SOM = FenvaRio.Sage.ObjetsMetiers.OMServices

Namespace OMObjects
	Public Class ModeDeReglement
		''' <summary>
		''' May be Nothing; each property checks it before reading.
		''' </summary>
		Private _IBPReglement As Objets100cLib.IBPReglement3

		#Region "Constructeurs"
		Public Sub New(ByVal IBPReglement As Objets100cLib.IBPReglement3)
			_IBPReglement = IBPReglement
		End Sub
		#End Region

		<ComponentModel.DisplayName("Code règlement")>
		Public ReadOnly Property R_Code() As String
			Get
				Return If(_IBPReglement IsNot Nothing, _IBPReglement.R_Code, "")
			End Get
		End Property
		<ComponentModel.DisplayName("Intitulé")>
		Public ReadOnly Property R_Intitule() As String
			Get
				Return If(_IBPReglement IsNot Nothing, _IBPReglement.R_Intitule, "")
			End Get
		End Property
		<ComponentModel.DisplayName("Type de règlement")>
		Public ReadOnly Property R_Type() As String
			Get
				If _IBPReglement IsNot Nothing Then
					' Maps the five listed ReglementType values to French labels, so
					' ReglementTypeCheque shows as "Chèque"; any other value, and a missing
					' record, give an empty string.
					Select Case _IBPReglement.R_Type
						Case Objets100cLib.ReglementType.ReglementTypeAucun : Return "Aucun"
						Case Objets100cLib.ReglementType.ReglementTypeBonAchat : Return "Bon d’achat"
						Case Objets100cLib.ReglementType.ReglementTypeCarte : Return "Carte"
						Case Objets100cLib.ReglementType.ReglementTypeCheque : Return "Chèque"
						Case Objets100cLib.ReglementType.ReglementTypeEspece : Return "Espèces"
						Case Else : Return ""
					End Select
				End If
				Return ""
			End Get
		End Property
	End Class
End Namespace
