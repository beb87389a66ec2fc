Imports System.ComponentModel

Namespace Tables
''' <summary>
''' Read-only view of an article packaging condition. With no condition, text fields read as an
''' empty string and the quantity reads as 0.
''' </summary>
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class F_Condition

    ''' <summary>
    ''' Wraps one IBOArticleCond3 object and exposes five of its values as read-only properties with
    ''' display labels, so a property grid can show a packaging condition. Each getter reads the
    ''' wrapped object at access time rather than copying values in the constructor, so later
    ''' changes to that object show up on the next read.
    ''' </summary>
    Private _IBOArticleCond As Objets100cLib.IBOArticleCond3

    Private Shared _Cache As New Dictionary(Of String, F_Condition)

    ''' <summary>
    ''' Nothing is accepted here, and every getter checks for it, so a view built without a
    ''' condition still reads without failing.
    ''' </summary>
    Public Sub New(ByVal IBOArticleCond As Objets100cLib.IBOArticleCond3)
        _IBOArticleCond = IBOArticleCond
    End Sub

    ''' <summary>
    ''' A property grid shows the DisplayName text as the label instead of the property name.
    ''' </summary>
    <DisplayName("Enuméré")> ReadOnly Property EC_Enumere() As String
        Get
            If _IBOArticleCond IsNot Nothing Then Return _IBOArticleCond.EC_Enumere
            Return ""
        End Get
    End Property

    <DisplayName("Quantité")> ReadOnly Property EC_Quantite() As Double
        Get
            If _IBOArticleCond IsNot Nothing Then Return _IBOArticleCond.EC_Quantite
            ' Nothing in a Double getter becomes 0.
            Return Nothing
        End Get
    End Property

    <DisplayName("Référence")> ReadOnly Property CO_Ref() As String
        Get
            If _IBOArticleCond IsNot Nothing Then Return _IBOArticleCond.CO_Ref
            Return ""
        End Get
    End Property

    <DisplayName("Code EDI")> ReadOnly Property CO_EdiCode() As String
        Get
            If _IBOArticleCond IsNot Nothing Then Return _IBOArticleCond.CO_EdiCode
            Return ""
        End Get
    End Property

    <DisplayName("Code barres")> ReadOnly Property CO_CodeBarre() As String
        Get
            If _IBOArticleCond IsNot Nothing Then Return _IBOArticleCond.CO_CodeBarre
            Return ""
        End Get
    End Property

End Class
End Namespace
