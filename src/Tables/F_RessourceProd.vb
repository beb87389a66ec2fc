' Shows a production resource, held as an IBIRessource, as read-only labelled properties for
' display. Each getter returns "", False or 0 when no resource object was given. The type enum
' becomes a French label, and a visit date of 1900 or earlier is reported as empty. The
' centralising resource is itself wrapped in another F_RessourceProd, built on first access and
' cached, so a chain of central resources can be walked one level per access.
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects
Imports System.ComponentModel
Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports Objets100cLib

Namespace Tables
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class F_RessourceProd

    Sub New(IBIRessource As IBIRessource)
        _IBIRessource = IBIRessource
    End Sub
    Dim _IBIRessource As IBIRessource
    Dim _RP_Central As F_RessourceProd = Nothing

    <DisplayName("Code")>
    Public ReadOnly Property RP_Code As String
        Get
            If _IBIRessource IsNot Nothing Then
                Return _IBIRessource.RP_Code
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Type")>
    Public ReadOnly Property RP_Type As String
        Get
            If _IBIRessource IsNot Nothing Then
                ' Four resource types have labels; any other value shows as "".
                Select Case _IBIRessource.RP_Type
                    Case RessourceProdType.RessourceProdTypeMachine : Return "Machine"
                    Case RessourceProdType.RessourceProdTypeHomme : Return "Homme"
                    Case RessourceProdType.RessourceProdTypeOutil : Return "Outil"
                    Case RessourceProdType.RessourceProdTypeCentral : Return "Centralisateur"
                    Case Else : Return ""
                End Select
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Intitulé")>
    Public ReadOnly Property RP_Intitule As String
        Get
            If _IBIRessource IsNot Nothing Then
                Return _IBIRessource.RP_Intitule
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Complément")>
    Public ReadOnly Property RP_Complement As String
        Get
            If _IBIRessource IsNot Nothing Then
                Return _IBIRessource.RP_Complement
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Centralisation")>
    Public ReadOnly Property RP_Central As F_RessourceProd
        Get
            ' Returns Nothing when the resource has no centralising resource. The wrapper is built
            ' only when one exists and is reused on later reads.
            If _IBIRessource IsNot Nothing Then
                If _IBIRessource.RessourceCentrale IsNot Nothing Then
                    If _RP_Central Is Nothing Then
                        _RP_Central = New F_RessourceProd(_IBIRessource.RessourceCentrale)
                    End If
                    Return _RP_Central
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property
    <DisplayName("Date prochaine visite")>
    Public ReadOnly Property RP_Viste As Date
        Get
            If _IBIRessource IsNot Nothing Then
                ' Years up to 1900 count as unset, so 1900-01-01 gives Nothing, which for Date is
                ' 01/01/0001; dates from 1901 on pass through unchanged.
                If _IBIRessource.RP_Visite.Year > 1900 Then Return _IBIRessource.RP_Visite
            End If
            Return Nothing
        End Get
    End Property
    <DisplayName("Coût horaire standard")>
    Public ReadOnly Property RP_CoutStd As Double
        Get
            If _IBIRessource IsNot Nothing Then
                Return _IBIRessource.RP_CoutStd
            Else
                ' Nothing converts to 0 for Double, and likewise to 0 for the Integer getters
                ' below, so a missing resource reads as zero cost, time and capacity.
                Return Nothing
            End If
        End Get
    End Property
    <DisplayName("Temps d'utilisation")>
    Public ReadOnly Property RP_Temps As Integer
        Get
            If _IBIRessource IsNot Nothing Then
                Return _IBIRessource.RP_Temps
            Else
                Return Nothing
            End If
        End Get
    End Property
    <DisplayName("Mise en sommeil")>
    Public ReadOnly Property RP_Sommeil As Boolean
        Get
            If _IBIRessource IsNot Nothing Then
                ' A missing resource reads as not in sleep mode.
                Return _IBIRessource.RP_Sommeil
            Else
                Return False
            End If
        End Get
    End Property
    <DisplayName("Capacité")>
    Public ReadOnly Property RP_Capacite As Integer
        Get
            If _IBIRessource IsNot Nothing Then
                Return _IBIRessource.RP_Capacite
            Else
                Return Nothing
            End If
        End Get
    End Property

End Class
End Namespace
