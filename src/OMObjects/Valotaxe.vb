' Represents one tax line of a document valuation in two modes. When built around an Objets100cLib
' valuation object, every getter reads that object, and values given to the setters are stored but
' never returned. When built with Nothing, the setters fill private fields that the getters
' return, so the line can be assembled by hand. An inversion flag turns the base and amounts into
' absolute values.
Imports System.ComponentModel

Namespace OMObjects
<TypeConverter(GetType(SerializableExpandableObjectConverter))> Public Class Valotaxe
    'Attributes
    Private _IDocValoTaxe As Objets100cLib.IDocValoTaxe
    ''' <summary>
    ''' When True, the base and amount getters return Math.Abs of the source value; Code and Taux
    ''' are never changed by it.
    ''' </summary>
    Private _InverserMontant As Boolean = False

    'Redevance
    Private _Libelle As String = ""
    Private _BaseCalcul As Double = 0
    Private _Montant As Double = 0
    Private _CodeTaxe As String = ""
    Private _Taux As Double

    ''' <summary>
    ''' The inversion flag is fixed here and has no setter.
    ''' </summary>
    Public Sub New(ByVal IDocValoTaxe As Objets100cLib.IDocValoTaxe, ByVal InverserMontant As Boolean)
        _IDocValoTaxe = IDocValoTaxe
        _InverserMontant = InverserMontant
    End Sub

    '
    ' Constructeur d'objet "redevance"
    '
    <DisplayName("Libellé")> Property Libelle() As String
        Get
            ' An empty label falls back to Code, so a line that has only a tax code still shows
            ' text.
            If _Libelle = "" Then
                ' récupération du libellé
                Return Code
            Else
                Return _Libelle
            End If
        End Get
        Set(ByVal value As String)
            _Libelle = value
        End Set
    End Property

    <DisplayName("Base de calcul")> Property BaseCalcul() As Double
        Get
            If _IDocValoTaxe IsNot Nothing Then
                ' Example: a source base of -250.0 reads as 250.0 with inversion on and stays
                ' -250.0 with it off; a positive value is the same either way.
                If _InverserMontant Then
                    Return Math.Abs(_IDocValoTaxe.BaseCalcul)
                Else
                    Return _IDocValoTaxe.BaseCalcul
                End If
            End If
            Return _BaseCalcul
        End Get
        Set(ByVal value As Double)
            _BaseCalcul = value
        End Set
    End Property

    <DisplayName("Base de calcul en devise")> ReadOnly Property BaseCalculDev() As Double
        Get
            If _IDocValoTaxe IsNot Nothing Then
                If _InverserMontant Then
                    Return Math.Abs(_IDocValoTaxe.BaseCalculDev)
                Else
                    Return _IDocValoTaxe.BaseCalculDev
                End If
            End If
            ' No stored field exists for the currency base, so without a source object it reads 0.
            Return Nothing
        End Get
    End Property


    <DisplayName("Montant")> Property Montant() As Double
        Get
            If _IDocValoTaxe IsNot Nothing Then
                If _InverserMontant Then
                    Return Math.Abs(_IDocValoTaxe.Montant)
                Else
                    Return _IDocValoTaxe.Montant
                End If

            End If
            ' Reached only without a source object; when one exists, a value given to the setter
            ' is kept but hidden.
            Return _Montant
        End Get
        Set(ByVal value As Double)
            _Montant = value
        End Set
    End Property

    <DisplayName("Montant en devise")> ReadOnly Property MontantDev() As Double
        Get
            If _IDocValoTaxe IsNot Nothing Then
                If _InverserMontant Then
                    Return Math.Abs(_IDocValoTaxe.MontantDev)
                Else
                    Return _IDocValoTaxe.MontantDev
                End If
            End If
            Return Nothing
        End Get
    End Property

    <DisplayName("Code taxe")> Property Code() As String
        Get
            If _IDocValoTaxe IsNot Nothing Then
                Return _IDocValoTaxe.Code
            End If
            Return _CodeTaxe
        End Get
        Set(ByVal value As String)
            _CodeTaxe = value
        End Set
    End Property

    <DisplayName("Taux de taxe")> Property Taux() As Double
        Get
            If _IDocValoTaxe IsNot Nothing Then
                Return _IDocValoTaxe.Taux
            End If
            Return _Taux
        End Get
        Set(ByVal value As Double)
            _Taux = value
        End Set
    End Property

End Class

End Namespace
