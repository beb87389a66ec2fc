' Wraps the Objets100c depot object (IBODepot3) and depot location object (IBODepotEmplacement) as
' read-only properties that a property grid can show under French display names. F_Depot instances
' come only from Read, which keeps one wrapper per depot title in a shared dictionary until
' ClearCache empties it. Each getter returns an empty string, or False, when the wrapped object or
' its Adresse or Telecom sub-object is Nothing, so callers never test for null. Adresse_Complete
' and CodePostalVille are built from the other getters and so inherit that fallback. F_DepotEmpl
' is built directly and turns zone and type enum values into display labels.
Imports Sage.ObjetsMetiers.Tables
Imports System
Imports System.Collections.Generic
Imports Objets100cLib
Imports System.Data.SqlClient
Imports System.Math
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System.Text.StringBuilder

Namespace Tables


'''Dépôt
<TypeConverter(GetType(SerializableExpandableObjectConverter))> _
Public Class F_Depot

    '''Objet IBODepot
    Dim _IBODepot As IBODepot3

    ''' <summary>
    ''' Keyed by DE_Intitule and shared by every caller. Two different depot objects with the same
    ''' title share one entry, and the entry keeps whichever object was read first.
    ''' </summary>
    Private Shared _Cache As New Dictionary(Of String, F_Depot)


    'Pour mise en cache d'un F_Depot par intitulé
    Public Shared Sub ClearCache()
        ' After clearing, the next Read for a title builds a new wrapper from the object passed at
        ' that time. Wrappers already handed out keep the object they were built with.
        _Cache.Clear()
    End Sub


    'Pour utilisation en mode collection
    Public Shared Function [Read](ByRef IBODepot As IBODepot3) As F_Depot
        ' A null argument returns Nothing and leaves the cache untouched.
        If IBODepot Is Nothing Then
            Return Nothing
        End If

        ' Only the title is used as the key. Two calls with different objects that are both titled
        ' "Principal" return the same F_Depot, which wraps the object from the first call.
        Dim IBODepotKey As String = IBODepot.DE_Intitule

        If Not _Cache.ContainsKey(IBODepotKey) Then
            _Cache.Add(IBODepotKey, New F_Depot(IBODepot))
        End If

        ' The entry is always present here, because the check above adds it when it is missing.
        Return _Cache(IBODepotKey)
    End Function


    'Créer un F_Depot sur la base du IBO
    Private Sub New(ByVal IBODepot As IBODepot3)
        ' The constructor is private, so Read is the only way to get an F_Depot, and it passes
        ' only non-null objects.
        _IBODepot = IBODepot
    End Sub


    <DisplayName("Adresse complète")> _
    Public ReadOnly Property Adresse_Complete As String
        Get
            ' Appends the non-empty parts in a fixed order: street, complement, region code,
            ' postal code with city, then country. A newline is added only when text is already
            ' present, so there are no leading or blank lines. For example, street "1 rue X",
            ' empty complement and region, "75001" "Paris" and "France" give "1 rue X", "75001
            ' Paris" and "France" on three lines.
            Dim psAdresse As String = ""

            If DE_Adresse <> "" Then
                psAdresse = DE_Adresse
            End If

            If DE_Complement <> "" Then
                If psAdresse <> "" Then psAdresse &= vbNewLine
                psAdresse &= DE_Complement
            End If

            If DE_CodeRegion <> "" Then
                If psAdresse <> "" Then psAdresse &= vbNewLine
                psAdresse &= DE_CodeRegion
            End If

            If CodePostalVille <> "" Then
                If psAdresse <> "" Then psAdresse &= vbNewLine
                psAdresse &= CodePostalVille
            End If

            If DE_Pays <> "" Then
                If psAdresse <> "" Then psAdresse &= vbNewLine
                psAdresse &= DE_Pays
            End If

            Adresse_Complete = psAdresse
        End Get
    End Property

    <DisplayName("Intitulé")> _
    Public ReadOnly Property DE_Intitule() As String
        Get
            If _IBODepot IsNot Nothing Then Return _IBODepot.DE_Intitule
            Return ""
        End Get
    End Property

    <DisplayName("Adresse")> _
    Public ReadOnly Property DE_Adresse() As String
        Get
            ' Both the depot and its Adresse sub-object are checked, so a missing address gives ""
            ' rather than an exception. The sibling address getters follow the same pattern.
            If _IBODepot IsNot Nothing Then
                If _IBODepot.Adresse IsNot Nothing Then
                    Return _IBODepot.Adresse.Adresse
                End If
            End If
            Return ""
        End Get
    End Property

    <DisplayName("Complément")> _
    Public ReadOnly Property DE_Complement() As String
        Get
            If _IBODepot IsNot Nothing Then
                If _IBODepot.Adresse IsNot Nothing Then
                    Return _IBODepot.Adresse.Complement
                End If
            End If
            Return ""
        End Get
    End Property

    <DisplayName("Code postal")> _
    Public ReadOnly Property DE_CodePostal() As String
        Get
            If _IBODepot IsNot Nothing Then
                If _IBODepot.Adresse IsNot Nothing Then
                    Return _IBODepot.Adresse.CodePostal
                End If
            End If
            Return ""
        End Get
    End Property

    <DisplayName("Ville")> _
    Public ReadOnly Property DE_Ville() As String
        Get
            If _IBODepot IsNot Nothing Then
                If _IBODepot.Adresse IsNot Nothing Then
                    Return _IBODepot.Adresse.Ville
                End If
            End If
            Return ""
        End Get
    End Property

    <DisplayName("Code postal + ville")> _
    Public ReadOnly Property CodePostalVille() As String
        Get
            ' Each part is trimmed before joining and the result is trimmed again. An empty postal
            ' code gives just the city with no leading space, and if both parts are empty the
            ' result is "".
            Return Trim(Trim(DE_CodePostal) & " " & Trim(DE_Ville))
        End Get
    End Property

    <DisplayName("Code région")> _
    Public ReadOnly Property DE_CodeRegion() As String
        Get
            If _IBODepot IsNot Nothing Then
                If _IBODepot.Adresse IsNot Nothing Then
                    Return _IBODepot.Adresse.CodeRegion
                End If
            End If
            Return ""
        End Get
    End Property

    <DisplayName("Pays")> _
    Public ReadOnly Property DE_Pays() As String
        Get
            If _IBODepot IsNot Nothing Then
                If _IBODepot.Adresse IsNot Nothing Then
                    Return _IBODepot.Adresse.Pays
                End If
            End If
            Return ""
        End Get
    End Property

    <DisplayName("Contact")> _
    Public ReadOnly Property DE_Contact() As String
        Get
            If _IBODepot IsNot Nothing Then
                Return _IBODepot.DE_Contact
            End If
            Return ""
        End Get
    End Property
    <DisplayName("Dépôt principal")> _
        Public ReadOnly Property DE_Principal() As Boolean
        Get
            If _IBODepot IsNot Nothing Then
                ' CType throws InvalidCastException if the depot's Stream is not a
                ' BSCIALApplication100c.
                Dim baseComm As BSCIALApplication100c = CType(_IBODepot.Stream, BSCIALApplication100c)
                ' Uses reference identity (Is) against the application's principal depot, not a
                ' comparison by title.
                If baseComm.DepotPrincipal Is _IBODepot Then
                    Return True
                Else
                    Return False
                End If
            End If

            Return False
        End Get
    End Property
    <DisplayName("Téléphone")> _
        Public ReadOnly Property DE_Telephone() As String
        Get
            If _IBODepot IsNot Nothing Then
                ' A missing Telecom sub-object gives "" for all four contact getters, just as a
                ' missing depot does.
                If _IBODepot.Telecom IsNot Nothing Then
                    Return _IBODepot.Telecom.Telephone
                End If
            End If
            Return ""
        End Get
    End Property

    <DisplayName("Télécopie")> _
    Public ReadOnly Property DE_Telecopie() As String
        Get
            If _IBODepot IsNot Nothing Then
                If _IBODepot.Telecom IsNot Nothing Then
                    Return _IBODepot.Telecom.Telecopie
                End If
            End If
            Return ""
        End Get
    End Property

    <DisplayName("EMail")> _
    Public ReadOnly Property DE_EMail() As String
        Get
            If _IBODepot IsNot Nothing Then
                If _IBODepot.Telecom IsNot Nothing Then
                    Return _IBODepot.Telecom.EMail
                End If
            End If
            Return ""
        End Get
    End Property

    <DisplayName("Téléphone portable")> _
    Public ReadOnly Property DE_TelPortable() As String
        Get
            If _IBODepot IsNot Nothing Then
                If _IBODepot.Telecom IsNot Nothing Then
                    Return _IBODepot.Telecom.Portable
                End If
            End If
            Return ""
        End Get
    End Property

End Class
<TypeConverter(GetType(SerializableExpandableObjectConverter))> _
Public Class F_DepotEmpl
    ''' <summary>
    ''' The constructor is public and accepts Nothing, in which case every getter below returns "".
    ''' </summary>
    Dim _IBODepotEmplacement As IBODepotEmplacement

    'Créer un F_DepotEmpl sur la base du IBO
    Public Sub New(ByVal IBODepotEmplacement As IBODepotEmplacement)
        _IBODepotEmplacement = IBODepotEmplacement
    End Sub

    <DisplayName("Code emplacement")> _
    Public ReadOnly Property DP_No() As String
        Get
            ' Exposes the location's DP_Code under the name DP_No.
            If _IBODepotEmplacement IsNot Nothing Then Return _IBODepotEmplacement.DP_Code
            Return ""
        End Get
    End Property
    <DisplayName("Intitulé")> _
    Public ReadOnly Property DP_Intitule() As String
        Get
            If _IBODepotEmplacement IsNot Nothing Then Return _IBODepotEmplacement.DP_Intitule
            Return ""
        End Get
    End Property

    <DisplayName("Zone")> _
    Public ReadOnly Property DP_Zone() As String
        Get
            If _IBODepotEmplacement IsNot Nothing Then
                ' Only the four listed zones have labels, and any other value falls through to "".
                ' The zone "Aucune" returns the word itself, so it can be told apart from a
                ' missing location.
                Select Case _IBODepotEmplacement.DP_Zone
                    Case DepotEmplZone.DepotEmplZoneAucune
                        Return "Aucune"
                    Case DepotEmplZone.DepotEmplZoneA
                        Return "A"
                    Case DepotEmplZone.DepotEmplZoneB
                        Return "B"
                    Case DepotEmplZone.DepotEmplZoneC
                        Return "C"
                End Select
            End If
            Return ""
        End Get
    End Property

    <DisplayName("Type")> _
    Public ReadOnly Property DP_Type() As String
        Get
            If _IBODepotEmplacement IsNot Nothing Then
                ' Maps only the standard, transit and control types. Any other value, like a
                ' missing location, gives "".
                Select Case _IBODepotEmplacement.DP_Type
                    Case DepotEmplType.DepotEmplTypeStandard
                        Return "Standard"
                    Case DepotEmplType.DepotEmplTypeTransit
                        Return "Transit"
                    Case DepotEmplType.DepotEmplTypeControle
                        Return "Contrôle"
                End Select
            End If
            Return ""
        End Get
    End Property


End Class

End Namespace
