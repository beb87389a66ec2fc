' Exposes the contact fields of an Objets100cLib telecom object (email, mobile, fax, phone and
' website) as read-only strings with French display labels. Each getter reads the wrapped object
' at call time. If no object was supplied, it returns an empty string, so a Nothing given to the
' constructor yields a blank but usable instance.
Imports System.ComponentModel

Namespace OMObjects
Public Class Telecom
    Private _ITelecom As Objets100cLib.ITelecom

    Public Sub New(ByVal ITelecom As Objets100cLib.ITelecom)
        _ITelecom = ITelecom
    End Sub

    <DisplayName("Adresse email")> ReadOnly Property EMail() As String
        Get
            If _ITelecom IsNot Nothing Then Return _ITelecom.EMail
            Return ""
        End Get
    End Property

    <DisplayName("Téléphone portable")> ReadOnly Property Portable() As String
        Get
            If _ITelecom IsNot Nothing Then Return _ITelecom.Portable
            Return ""
        End Get
    End Property

    <DisplayName("Site Web")> ReadOnly Property Site() As String
        Get
            If _ITelecom IsNot Nothing Then Return _ITelecom.Site
            Return ""
        End Get
    End Property

    <DisplayName("Télécopie")> ReadOnly Property Telecopie() As String
        Get
            If _ITelecom IsNot Nothing Then Return _ITelecom.Telecopie
            Return ""
        End Get
    End Property

    <DisplayName("Téléphone")> ReadOnly Property Telephone() As String
        Get
            If _ITelecom IsNot Nothing Then Return _ITelecom.Telephone
            Return ""
        End Get
    End Property

End Class
End Namespace
