' Shows a document's discount valuation (base, amount and rate) as read-only doubles with French
' display labels, reading each value from the wrapped Objets100cLib object at call time. Without
' that object every getter returns Nothing, which Visual Basic converts to 0 for a Double.
Imports System.ComponentModel

Namespace OMObjects
Public Class ValoEscompte
    Private _IDocValoEscompte As Objets100cLib.IDocValoEscompte

    Public Sub New(ByVal IDocValoEscompte As Objets100cLib.IDocValoEscompte)
        _IDocValoEscompte = IDocValoEscompte
    End Sub

    <DisplayName("Base de calcul")> ReadOnly Property BaseCalcul() As Double
        Get
            If _IDocValoEscompte IsNot Nothing Then Return _IDocValoEscompte.BaseCalcul
            Return Nothing
        End Get
    End Property

    <DisplayName("Montant")> ReadOnly Property Montant() As Double
        Get
            If _IDocValoEscompte IsNot Nothing Then Return _IDocValoEscompte.Montant
            Return Nothing
        End Get
    End Property

    <DisplayName("Taux")> ReadOnly Property Taux() As Double
        Get
            If _IDocValoEscompte IsNot Nothing Then Return _IDocValoEscompte.Taux
            Return Nothing
        End Get
    End Property

End Class
End Namespace
