' Wraps an article's enumerated-reference business object and exposes its fields as read-only
' properties with display names. Every getter first checks that the wrapped object exists, and the
' two gamme codes also check the linked enumerated object. When something is missing, a getter
' returns an empty string or zero instead of failing. No call order applies, since the object is
' stored once at construction and only read afterwards.
Imports System.ComponentModel
Imports Objets100cLib

Namespace Tables

	''' <summary>Articles énumérés</summary>
	<TypeConverter(GetType(SerializableExpandableObjectConverter))> _
	Public Class F_ArtEnumRef

		''' <summary>
		''' This may be Nothing, because the constructor stores whatever it is given without
		''' checking; each getter guards against that case.
		''' </summary>
		Private _IBOArticleGammeEnumRef As IBOArticleGammeEnumRef3

		''' <summary>Initialisation à partir de l'objet métier BO <see cref="Objets100cLib.IBOArticleGammeEnumRef3" /></summary>
		''' <param name="IBOArticleGammeEnumRef">Objet métier <see cref="IBOArticleGammeEnumRef3" /></param>
		Public Sub New(ByVal IBOArticleGammeEnumRef As IBOArticleGammeEnumRef3)
			_IBOArticleGammeEnumRef = IBOArticleGammeEnumRef
		End Sub

		''' <summary>Code de l'énuméré utilisé dans la première gamme</summary>
		<DisplayName("Enuméré gamme 1")> _
		Public ReadOnly Property AG_No1() As String
			Get
				' AndAlso stops before ArticleGammeEnum1 is read when the wrapped object is
				' missing, and the second test covers a reference that has no first enumerated
				' link.
				If (_IBOArticleGammeEnumRef IsNot Nothing AndAlso _IBOArticleGammeEnumRef.ArticleGammeEnum1 IsNot Nothing) Then
					Return _IBOArticleGammeEnumRef.ArticleGammeEnum1.EG_Enumere
				End If

				' An empty string rather than Nothing, so callers can display or concatenate the
				' code without their own null test.
				Return ""
			End Get
		End Property

		''' <summary>Code de l'énuméré utilisé dans la deuxième gamme</summary>
		<DisplayName("Enuméré gamme 2")> _
		Public ReadOnly Property AG_No2() As String
			Get
				' This is the same two-step guard as for the first gamme, applied to the second
				' enumerated link.
				If (_IBOArticleGammeEnumRef IsNot Nothing AndAlso _IBOArticleGammeEnumRef.ArticleGammeEnum2 IsNot Nothing) Then
					Return _IBOArticleGammeEnumRef.ArticleGammeEnum2.EG_Enumere
				End If

				Return ""
			End Get
		End Property

		''' <summary>Référence</summary>
		<DisplayName("Référence")> _
		Public ReadOnly Property AE_Ref() As String
			Get
				If (_IBOArticleGammeEnumRef IsNot Nothing) Then
					Return _IBOArticleGammeEnumRef.AE_Ref
				End If

				Return ""
			End Get
		End Property

		''' <summary>Prix d'achat</summary>
		<DisplayName("Prix d'achat")> _
		Public ReadOnly Property AE_PrixAch() As Double
			Get
				If (_IBOArticleGammeEnumRef IsNot Nothing) Then
					Return _IBOArticleGammeEnumRef.AE_PrixAch
				End If

				' Zero stands for a missing object, so a price of 0 here cannot be told apart from
				' an absent reference.
				Return 0
			End Get
		End Property

		''' <summary>Code barre</summary>
		<DisplayName("Code barre")> _
		Public ReadOnly Property AE_CodeBarre() As String
			Get
				If (_IBOArticleGammeEnumRef IsNot Nothing) Then
					Return _IBOArticleGammeEnumRef.AE_CodeBarre
				End If

				Return ""
			End Get
		End Property

		''' <summary>Coût standard</summary>
		<DisplayName("Coût standard")> _
		Public ReadOnly Property AR_CoutStd() As Double
			Get
				If (_IBOArticleGammeEnumRef IsNot Nothing) Then
					Return _IBOArticleGammeEnumRef.AR_CoutStd
				End If

				Return 0
			End Get
		End Property

		''' <summary>Prix unitaire</summary>
		<DisplayName("Prix unitaire")> _
		Public ReadOnly Property AR_PUNet() As Double
			Get
				If (_IBOArticleGammeEnumRef IsNot Nothing) Then
					Return _IBOArticleGammeEnumRef.AR_PUNet
				End If

				Return 0
			End Get
		End Property

	End Class

End Namespace
