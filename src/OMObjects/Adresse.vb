' Presents an address object as read-only display strings for a property grid. Each plain property
' forwards one field of the wrapped address, or returns an empty string when no address was given.
' Two derived properties combine those fields: a one-line "postal code + city" and a multi-line
' postal address that skips empty parts.
Imports System.ComponentModel
Imports Objets100cLib

Namespace OMObjects
    Public Class Adresse
        ''' <summary>
        ''' May be Nothing. Every plain getter checks this field before reading it.
        ''' </summary>
        Private _IAdresse As IAdresse
        Public Sub New(ByVal IAdresse As IAdresse)
            _IAdresse = IAdresse
        End Sub

        <DisplayName("Adresse")> Public ReadOnly Property Adresse() As String
            Get
                ' Is and = share one precedence level and are evaluated left to right, so this
                ' reads as (_IAdresse Is Nothing) = False, which is true when an address is
                ' present.
                If (_IAdresse Is Nothing = False) Then
                    Return _IAdresse.Adresse
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Code postal")> Public ReadOnly Property CodePostal() As String
            Get
                If (_IAdresse Is Nothing = False) Then
                    Return _IAdresse.CodePostal
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Code région")> Public ReadOnly Property CodeRegion() As String
            Get
                If (_IAdresse Is Nothing = False) Then
                    Return _IAdresse.CodeRegion
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Complément d'adresse")> Public ReadOnly Property Complement() As String
            Get
                If (_IAdresse Is Nothing = False) Then
                    Return _IAdresse.Complement
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Pays")> Public ReadOnly Property Pays() As String
            Get
                If (_IAdresse Is Nothing = False) Then
                    Return _IAdresse.Pays
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Ville")> Public ReadOnly Property Ville() As String
            Get
                If (_IAdresse Is Nothing = False) Then
                    Return _IAdresse.Ville
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Code postal + ville")> Public ReadOnly Property CodePotalVille() As String
            Get
                ' For example, "75001" and "Paris" give "75001 Paris". With an empty postal code
                ' only Ville is returned, so there is no leading space. VB string comparison
                ' treats Nothing as "", so a Nothing postal code takes the same branch.
                If (Me.CodePostal <> "") Then
                    Return Me.CodePostal + " " + Me.Ville
                Else
                    Return Me.Ville
                End If
            End Get
        End Property

        <DisplayName("Adresse postale")> Public ReadOnly Property AdressePostal() As String
            Get
                ' Each non-empty part is followed by vbCrLf, including the last one, so a
                ' non-empty result always ends with a line break. With every part empty, the
                ' result is "".
                Dim AdresseMultiLigne As String = ""
                ' Each property read here goes back to the wrapped address again. CodePostal and
                ' Ville are also read a second time through CodePotalVille.
                If (Me.Adresse <> "") Then
                    AdresseMultiLigne = AdresseMultiLigne + Me.Adresse + vbCrLf
                End If
                If (Me.Complement <> "") Then
                    AdresseMultiLigne = AdresseMultiLigne + Me.Complement + vbCrLf
                End If
                If (Me.CodeRegion <> "") Then
                    AdresseMultiLigne = AdresseMultiLigne + Me.CodeRegion + vbCrLf
                End If
                ' CodePotalVille is empty only when both the postal code and the city are empty.
                ' For example, the parts "1 rue A", "75001 Paris" and "France" give three
                ' CRLF-terminated lines.
                If (Me.CodePotalVille <> "") Then
                    AdresseMultiLigne = AdresseMultiLigne + Me.CodePotalVille + vbCrLf
                End If
                If (Me.Pays <> "") Then
                    AdresseMultiLigne = AdresseMultiLigne + Me.Pays + vbCrLf
                End If
                Return AdresseMultiLigne
            End Get
        End Property
    End Class
End Namespace
