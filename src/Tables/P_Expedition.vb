Imports FenvaRio.Sage.ObjetsMetiers.Tables

Namespace Tables

''' <summary>
''' Read-only display wrapper over a shipping mode. Built with Nothing, every property returns an
''' empty, zero or "HT" value.
''' </summary>
Public Class P_Expedition

    ''' <summary>
    ''' Every property checks this field against Nothing before reading from it. An instance built
    ''' with Nothing therefore only ever returns its fixed fallback values and never reads from the
    ''' shipping mode.
    ''' </summary>
    Private _IBPExpedition As Objets100cLib.IBPExpedition3
    ''' <summary>
    ''' This is the cache behind the Article property. It stays Nothing until a read finds a
    ''' shipping-cost article, and no code path resets it afterwards.
    ''' </summary>
    Private _F_Article As F_Article

    ''' <summary>
    ''' The constructor stores the reference as given and reads nothing from it yet. Passing Nothing
    ''' is accepted and selects the fallback values.
    ''' </summary>
    Public Sub New(IBPExpedition As Objets100cLib.IBPExpedition3)
        _IBPExpedition = IBPExpedition
    End Sub

    ''' <summary>
    ''' DisplayName sets the caption that a System.ComponentModel consumer, such as a property grid,
    ''' shows in place of the property name.
    ''' </summary>
    <System.ComponentModel.DisplayName("Intitulé")>
    Public ReadOnly Property E_Intitule As String
        Get
            If _IBPExpedition IsNot Nothing Then Return _IBPExpedition.E_Intitule
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Code mode de transport")>
    Public ReadOnly Property E_Mode As String
        Get
            If _IBPExpedition IsNot Nothing Then Return _IBPExpedition.E_Mode
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' ExpandableObjectConverter lets a property grid unfold the returned F_Article into its own
    ''' properties instead of showing it as a single text value.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    <System.ComponentModel.DisplayName("Article")>
    Public ReadOnly Property Article As F_Article
        Get
            ' The article is read once and then kept on this instance. Nothing when no
            ' shipping-cost article is set.
            If _IBPExpedition IsNot Nothing Then
                If _IBPExpedition.ArticleFraisExpedition IsNot Nothing Then
                    ' Once filled, the cache is returned on every later read while
                    ' ArticleFraisExpedition is not Nothing. A different article set on the
                    ' shipping mode afterwards is therefore not picked up by this instance.
                    If _F_Article Is Nothing Then _F_Article = F_Article.Read(_IBPExpedition.ArticleFraisExpedition, False)
                    Return _F_Article
                End If
                Return Nothing
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Values outside the four listed types give "".
    ''' </summary>
    <System.ComponentModel.DisplayName("Mode de calcul frais")>
    Public ReadOnly Property E_TypeFrais As String
        Get
            If _IBPExpedition IsNot Nothing Then
                ' The enum value is turned into a French label. For example, DocFraisTypePoidsNet
                ' gives "Poids net".
                Select Case _IBPExpedition.E_TypeFrais
                    Case Objets100cLib.DocumentFraisType.DocFraisTypeForfait : Return "Montant forfaitaire"
                    Case Objets100cLib.DocumentFraisType.DocFraisTypePoidsBrut : Return "Poids brut"
                    Case Objets100cLib.DocumentFraisType.DocFraisTypePoidsNet : Return "Poids net"
                    Case Objets100cLib.DocumentFraisType.DocFraisTypeQuantite : Return "Quantité"
                End Select
            End If
            ' This line is reached both when nothing is wrapped and when the Select Case matched
            ' none of its four values.
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Valeur frais")>
    Public ReadOnly Property E_ValFrais As Double
        Get
            ' Returns 0 when nothing is wrapped. A zero alone therefore cannot tell an empty
            ' wrapper from a shipping mode whose cost value is 0.
            If _IBPExpedition IsNot Nothing Then Return _IBPExpedition.E_ValFrais
            Return 0
        End Get
    End Property

    <System.ComponentModel.DisplayName("HT/TTC frais")>
    Public ReadOnly Property E_TypeFraisTTC As String
        Get
            ' With nothing wrapped this shows "HT", the same as a False flag.
            If _IBPExpedition IsNot Nothing Then
                ' The Boolean becomes text: True gives "TTC" and False gives "HT".
                If _IBPExpedition.E_TypeFraisTTC Then Return "TTC" Else Return "HT"
            End If
            Return "HT"
        End Get
    End Property


    ''' <summary>
    ''' Same enum and labels as E_TypeFrais. Values not listed give "".
    ''' </summary>
    <System.ComponentModel.DisplayName("Mode de calcul Franco")>
    Public ReadOnly Property E_TypeFranco As String
        Get
            If _IBPExpedition IsNot Nothing Then
                Select Case _IBPExpedition.E_TypeFranco
                    Case Objets100cLib.DocumentFraisType.DocFraisTypeForfait : Return "Montant forfaitaire"
                    Case Objets100cLib.DocumentFraisType.DocFraisTypePoidsBrut : Return "Poids brut"
                    Case Objets100cLib.DocumentFraisType.DocFraisTypePoidsNet : Return "Poids net"
                    Case Objets100cLib.DocumentFraisType.DocFraisTypeQuantite : Return "Quantité"
                End Select
            End If
            ' This is the same shared fallback as in E_TypeFrais, for a Nothing wrapper or an
            ' unlisted value.
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Valeur franco")>
    Public ReadOnly Property E_ValFranco As Double
        Get
            ' As with E_ValFrais, 0 here may mean either no wrapped object or a zero franco value.
            If _IBPExpedition IsNot Nothing Then Return _IBPExpedition.E_ValFranco
            Return 0
        End Get
    End Property

    <System.ComponentModel.DisplayName("HT/TTC franco")>
    Public ReadOnly Property E_TypeFrancoTTC As String
        Get
            If _IBPExpedition IsNot Nothing Then
                ' This mirrors E_TypeFraisTTC, so only a wrapped True flag ever produces "TTC".
                If _IBPExpedition.E_TypeFrancoTTC Then Return "TTC" Else Return "HT"
            End If
            Return "HT"
        End Get
    End Property

End Class
End Namespace
