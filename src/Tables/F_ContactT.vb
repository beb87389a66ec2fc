' Presents a third-party contact as read-only display properties, built either from a bare name or
' from a contact business object. When the object is held, every field is read through it, and
' fields reached through its Telecom, ServiceContact or TypeContact links first check that link
' for Nothing. With only a name, CT_Nom returns that name and every other field falls back to an
' empty string. Contact joins civility, name and first name from these same properties, and
' CT_Civilite maps the civility enum to resource strings.
Imports System.ComponentModel
Imports Objets100cLib

Namespace Tables

	<TypeConverter(GetType(SerializableExpandableObjectConverter))> _
	Public Class F_ContactT

		''' <summary>
		''' This is Nothing when the instance was built from a name, and whether it is present
		''' decides where every getter reads from.
		''' </summary>
		Private _IBOTiersContact3 As IBOTiersContact3
		''' <summary>
		''' This is read only when no business object is held; the object constructor leaves it at
		''' its empty initial value.
		''' </summary>
		Private _CT_Nom As String = ""

		''' <summary>Initialisation à partir du Nom</summary>
		''' <param name="Contact">Nom du contact</param>
		Public Sub New(ByVal Contact As String)
			_CT_Nom = Contact
			' Cleared explicitly so that CT_Nom takes the stored-name path.
			_IBOTiersContact3 = Nothing
		End Sub

		''' <summary>Initialisation à partir de l'objet métier BO <see cref="Objets100cLib.IBOTiersContact3" /></summary>
		''' <param name="IBOTiersContact3">Objet métier <see cref="IBOTiersContact3" /></param>
		Public Sub New(ByVal IBOTiersContact3 As IBOTiersContact3)
			' The stored name stays empty, so passing Nothing here yields an instance whose name
			' is an empty string.
			_IBOTiersContact3 = IBOTiersContact3
		End Sub

		''' <summary>BO associé</summary>
		<Browsable(False)>
		Public ReadOnly Property IBOTiersContact3() As IBOTiersContact3
			Get
				Return _IBOTiersContact3
			End Get
		End Property

		''' <summary>Civilité et Nom</summary>
		<DisplayName("Contact")>
		Public ReadOnly Property Contact() As String
			Get
				' Example: empty civility, name "Durand" and first name "Paul" give "Durand Paul".
				Dim Result As String = CT_Civilite

				If (Result <> "") Then
					Result = Result & " "
				End If

				Result = Result & CT_Nom

				' This test sees the accumulated text, not the name alone, so an empty first name
				' leaves a trailing space. For example, a name-only instance "Durand" returns
				' "Durand ". When all three parts are empty, the result is empty.
				If (Result <> "") Then
					Result = Result & " "
				End If

				Result = Result & CT_Prenom

				Return Result
			End Get
		End Property

		''' <summary>Nom du contact</summary>
		<DisplayName("Nom")>
		Public ReadOnly Property CT_Nom() As String
			Get
				If (_IBOTiersContact3 IsNot Nothing) Then
					Return _IBOTiersContact3.Nom
				End If

				' Name-only instances return the name given to the constructor.
				Return _CT_Nom
			End Get
		End Property

		''' <summary>Prénom du contact</summary>
		<DisplayName("Prénom")>
		Public ReadOnly Property CT_Prenom() As String
			Get
				If (_IBOTiersContact3 IsNot Nothing) Then
					Return _IBOTiersContact3.Prenom
				End If

				Return ""
			End Get
		End Property

		''' <summary>Service du contact</summary>
		<DisplayName("Service")>
		Public ReadOnly Property N_Service() As String
			Get
				' ServiceContact is tested separately because the contact can exist without a
				' service.
				If (_IBOTiersContact3 IsNot Nothing AndAlso _IBOTiersContact3.ServiceContact IsNot Nothing) Then
					Return _IBOTiersContact3.ServiceContact.S_Intitule
				End If

				Return ""
			End Get
		End Property

		''' <summary>Fonction du contact</summary>
		<DisplayName("Fonction")>
		Public ReadOnly Property CT_Fonction() As String
			Get
				If (_IBOTiersContact3 IsNot Nothing) Then
					Return _IBOTiersContact3.Fonction
				End If

				Return ""
			End Get
		End Property

		''' <summary>Téléphone du contact</summary>
		<DisplayName("Téléphone")>
		Public ReadOnly Property CT_Telephone() As String
			Get
				' The four telecom getters share this guard on the Telecom link.
				If (_IBOTiersContact3 IsNot Nothing AndAlso _IBOTiersContact3.Telecom IsNot Nothing) Then
					Return _IBOTiersContact3.Telecom.Telephone
				End If

				Return ""
			End Get
		End Property

		''' <summary>Téléphone portable du contact</summary>
		<DisplayName("Téléphone portable")>
		Public ReadOnly Property CT_TelPortable() As String
			Get
				If (_IBOTiersContact3 IsNot Nothing AndAlso _IBOTiersContact3.Telecom IsNot Nothing) Then
					Return _IBOTiersContact3.Telecom.Portable
				End If

				Return ""
			End Get
		End Property

		''' <summary>Télécopie du contact</summary>
		<DisplayName("Télécopie")>
		Public ReadOnly Property CT_Telecopie() As String
			Get
				If (_IBOTiersContact3 IsNot Nothing AndAlso _IBOTiersContact3.Telecom IsNot Nothing) Then
					Return _IBOTiersContact3.Telecom.Telecopie
				End If

				Return ""
			End Get
		End Property

		''' <summary>Email du contact</summary>
		<DisplayName("E-mail")>
		Public ReadOnly Property CT_EMail() As String
			Get
				If (_IBOTiersContact3 IsNot Nothing AndAlso _IBOTiersContact3.Telecom IsNot Nothing) Then
					Return _IBOTiersContact3.Telecom.EMail
				End If

				Return ""
			End Get
		End Property

		''' <summary>Civilité du contact</summary>
		<DisplayName("Civilité")>
		Public ReadOnly Property CT_Civilite() As String
			Get
				If (_IBOTiersContact3 IsNot Nothing) Then
					' Any civility other than the three listed falls to Case Else and gives an
					' empty string, which Contact then skips without adding a space.
					Select Case _IBOTiersContact3.Civilite
						Case ContactCivilite.ContactCiviliteMadame
							Return My.Resources.Strings.ContactCiviliteMadame
						Case ContactCivilite.ContactCiviliteMademoiselle
							Return My.Resources.Strings.ContactCiviliteMademoiselle
						Case ContactCivilite.ContactCiviliteMonsieur
							Return My.Resources.Strings.ContactCiviliteMonsieur
						Case Else
							Return ""
					End Select
				End If

				Return ""
			End Get
		End Property

		''' <summary>Type du contact</summary>
		<DisplayName("Type de contact")> _
		Public ReadOnly Property N_Contact() As String
			Get
				' TypeContact is checked on its own, so a contact with no type gives an empty
				' string.
				If (_IBOTiersContact3 IsNot Nothing AndAlso _IBOTiersContact3.TypeContact IsNot Nothing) Then
					Return _IBOTiersContact3.TypeContact.Intitule
				End If

				Return ""
			End Get
		End Property

	End Class

End Namespace
