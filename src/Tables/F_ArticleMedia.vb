Imports System.ComponentModel
Imports Objets100cLib

Namespace Tables

	''' <summary>Médias associés à l'article</summary>
	<TypeConverter(GetType(SerializableExpandableObjectConverter))> _
	Public Class F_ArticleMedia

		''' <summary>
		''' Nothing is accepted here; every property then returns an empty string instead of
		''' failing.
		''' </summary>
		Private _IBOArticleMedia As IBOArticleMedia3

		''' <summary>Initialisation à partir de l'objet métier BO <see cref="Objets100cLib.IBOArticleMedia3" /></summary>
		''' <param name="IBOArticleMedia">Objet métier <see cref="IBOArticleMedia3" /></param>
		Public Sub New(ByVal IBOArticleMedia As IBOArticleMedia3)
			_IBOArticleMedia = IBOArticleMedia
		End Sub

		''' <summary><para>Fichier du média</para></summary>
		<DisplayName("Fichier")> _
		Public ReadOnly Property ME_Fichier() As String
			Get
				' This null check is repeated in each getter because the constructor never rejects
				' Nothing.
				If (_IBOArticleMedia IsNot Nothing) Then
					Return _IBOArticleMedia.ME_Fichier
				End If

				Return ""
			End Get
		End Property

		''' <summary><para>Légende du média</para></summary>
		<DisplayName("Commentaire")> _
		Public ReadOnly Property ME_Commentaire() As String
			Get
				If (_IBOArticleMedia IsNot Nothing) Then
					Return _IBOArticleMedia.ME_Commentaire
				End If

				Return ""
			End Get
		End Property

	End Class

End Namespace
