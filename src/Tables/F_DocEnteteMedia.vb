' Wraps a document media object for display, exposing its comment, file name and transmit flag as
' read-only properties with display names. Each getter reads the wrapped object at call time and
' falls back to an empty string or False when it is Nothing.
Imports System.ComponentModel
Imports Objets100cLib
Imports FenvaRio.Sage.ObjetsMetiers.Services
Imports FenvaRio.WiseUp.Scribe

Namespace Tables
    '''<summary>Classe de présentation du Média document d'achat/vente dans le Scribe</summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class F_DocEnteteMedia


        Private _IBODocumentMedia As IBODocumentMedia

        ''' <summary>
        ''' A Nothing argument is accepted; every getter then returns its default instead of
        ''' failing.
        ''' </summary>
        Public Sub New(IBODocumentMedia As IBODocumentMedia)
            _IBODocumentMedia = IBODocumentMedia
        End Sub

        <DisplayName("Intitulé")>
        Public ReadOnly Property DM_Intitule As String
            Get
                ' The displayed title comes from the media's comment field.
                Return If(_IBODocumentMedia IsNot Nothing, _IBODocumentMedia.ME_Commentaire, "")
            End Get
        End Property
        <DisplayName("Fichier")>
        Public ReadOnly Property DM_Fichier As String
            Get
                Return If(_IBODocumentMedia IsNot Nothing, _IBODocumentMedia.ME_Fichier, "")
            End Get
        End Property
        <DisplayName("A transmettre")>
        Public ReadOnly Property DM_Transmettre As Boolean
            Get
                Return If(_IBODocumentMedia IsNot Nothing, _IBODocumentMedia.IsATransmettre, False)
            End Get
        End Property

    End Class
End Namespace
