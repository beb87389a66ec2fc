' Presents a collaborator read from Objets100cLib as read-only, display-named properties, with one
' shared wrapper per name-and-matricule key. Outside code gets instances only through Read. Read
' builds the key, adds a wrapper to the process-wide dictionary the first time it sees that key
' and returns the stored wrapper afterwards; ClearCache empties that dictionary. Each property
' reads through to the wrapped object on every access. When the object, or its Adresse or Telecom
' part, is Nothing, a property returns "", False or the default Date. PrenomNom and Adresse_Postal
' compose their text from the other getters rather than from the wrapped object directly.
Imports System.ComponentModel
Namespace Tables
    ''' <summary>
    ''' Objet métier Collaborateur (lecture seule)
    ''' </summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class F_Collaborateur
        ''' <summary>
        ''' Shared by every caller in the process and keyed on "Prénom Nom" and the matricule.
        ''' Entries, and the Sage objects they hold, stay until ClearCache.
        ''' </summary>
        Private Shared _Cache As New Dictionary(Of String, F_Collaborateur)
        ''' <summary>
        ''' Only Read creates instances, and it returns before construction when given Nothing, so
        ''' for those instances this field is set. The getters still check it and fall back to empty
        ''' defaults.
        ''' </summary>
        Private _IBOCollaborateur As Objets100cLib.IBOCollaborateur

        ''' <summary>
        ''' Efface le cache
        ''' </summary>
        Public Shared Sub ClearCache()
            ' Empties only the shared dictionary. Wrappers already handed out keep working, and
            ' holders such as a cached F_CompteA keep their reference. The next Read for the same
            ' key therefore builds a new, separate instance.
            _Cache.Clear()
        End Sub

        ''' <summary>
        ''' Retourne l'objet en cache correspondant à l'objet métier Sage
        ''' </summary>
        ''' <param name="IBOCollaborateur">Objet métier Sage</param>
        Public Shared Function Read(ByRef IBOCollaborateur As Objets100cLib.IBOCollaborateur) As F_Collaborateur
            ' Nothing yields Nothing and adds no cache entry. Callers such as
            ' F_CompteA.Collaborateur therefore receive Nothing and must handle it.
            If IBOCollaborateur Is Nothing Then
                Return Nothing
            End If

            ' The key is the first name and last name joined by one space, each part only if
            ' non-empty, then a tab and the matricule. Prenom "A", Nom "B" and matricule "M1"
            ' give "A B<tab>M1". Staff with the same names and matricule share one entry.
            Dim Key As String = ""
            If IBOCollaborateur.Prenom <> "" Then
                Key = IBOCollaborateur.Prenom
            End If
            If IBOCollaborateur.Nom <> "" Then
                If Key <> "" Then Key &= " "
                Key &= IBOCollaborateur.Nom
            End If
            ' The & operator treats a Nothing matricule as "", so the key then ends with the tab
            ' alone. Example: Prenom "", Nom "B" and an empty matricule give "B<tab>".
            Key &= vbTab & IBOCollaborateur.Matricule
            ' The first object seen for a key is the one kept. A later call that passes a
            ' different collaborator object with the same key gets the earlier wrapper, whose
            ' properties read from the earlier object.
            If Not _Cache.ContainsKey(Key) Then
                _Cache.Add(Key, New F_Collaborateur(IBOCollaborateur))
            End If

            ' The indexer runs after the possible Add, so the stored instance is returned both for
            ' a new key and for an existing one.
            Return _Cache(Key)
        End Function

        ''' <summary>
        ''' Constructeur privé (non autorisé en lecture seule)
        ''' </summary>
        ''' <param name="IBOCollaborateur">Objet métier Sage</param>
        Private Sub New(ByVal IBOCollaborateur As Objets100cLib.IBOCollaborateur)
            ' The object is stored and no field is read at construction, so each property reflects
            ' the object's values at the time it is read, not at the time it was cached.
            _IBOCollaborateur = IBOCollaborateur
        End Sub

        ''' <summary>
        ''' Champ : Prénom + Nom
        ''' </summary>
        <DisplayName("Prénom + Nom")>
        Public ReadOnly Property PrenomNom() As String
            Get
                ' Uses the same join rule as the names in the cache key in Read.
                Dim ReadPrenomNom As String = ""
                ' Example: CO_Prenom "A" with CO_Nom "" gives "A". CO_Prenom "" with CO_Nom "B"
                ' gives "B". Both empty give "".
                If Not CO_Prenom = "" Then
                    ReadPrenomNom = CO_Prenom
                End If
                If Not CO_Nom = "" Then
                    If Not ReadPrenomNom = "" Then ReadPrenomNom = ReadPrenomNom & " "
                    ReadPrenomNom = ReadPrenomNom & CO_Nom

                End If
                Return ReadPrenomNom
            End Get
        End Property
        ''' <summary>
        ''' Champ : Nom
        ''' </summary>
        <DisplayName("Nom")>
        Public ReadOnly Property CO_Nom() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    Return _IBOCollaborateur.Nom
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Prénom
        ''' </summary>
        <DisplayName("Prénom")>
        Public ReadOnly Property CO_Prenom() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    Return _IBOCollaborateur.Prenom
                Else
                    Return ""
                End If
            End Get
        End Property



        ''' <summary>
        ''' Champ : Fonction
        ''' </summary>
        <DisplayName("Fonction")>
        Public ReadOnly Property CO_Fonction() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    Return _IBOCollaborateur.Fonction
                Else
                    Return ""
                End If
            End Get
        End Property


        ''' <summary>
        ''' Champ : Adresse complète
        ''' </summary>
        <DisplayName("Adresse complète")>
        Public ReadOnly Property Adresse_Postal() As String
            Get
                ' Uses the same five-part order and vbCrLf join as the bank address: address,
                ' complement, region code, postal code with city, then country. Empty parts are
                ' skipped without leaving blank lines, and if all parts are empty the result is
                ' "".
                Dim ReadAdresse_Postal As String = ""
                If Not CO_Adresse = "" Then
                    ReadAdresse_Postal = CO_Adresse
                End If
                If Not CO_Complement = "" Then
                    If Not ReadAdresse_Postal = "" Then ReadAdresse_Postal = ReadAdresse_Postal & vbCrLf
                    ReadAdresse_Postal = ReadAdresse_Postal & CO_Complement
                End If

                If Not CO_CodeRegion = "" Then
                    If Not ReadAdresse_Postal = "" Then ReadAdresse_Postal = ReadAdresse_Postal & vbCrLf
                    ReadAdresse_Postal = ReadAdresse_Postal & CO_CodeRegion
                End If

                ' CodePostalVille already trims and joins its two parts, so a city without a
                ' postal code still yields a single line here with no leading space.
                If Not CodePostalVille = "" Then
                    If Not ReadAdresse_Postal = "" Then ReadAdresse_Postal = ReadAdresse_Postal & vbCrLf
                    ReadAdresse_Postal = ReadAdresse_Postal & CodePostalVille
                End If

                If Not CO_Pays = "" Then
                    If Not ReadAdresse_Postal = "" Then ReadAdresse_Postal = ReadAdresse_Postal & vbCrLf
                    ReadAdresse_Postal = ReadAdresse_Postal & CO_Pays

                End If

                Return ReadAdresse_Postal
            End Get
        End Property

        ''' <summary>
        ''' Champ : Adresse
        ''' </summary>
        <DisplayName("Adresse")>
        Public ReadOnly Property CO_Adresse() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    ' The collaborator can lack an Adresse part. Each address getter checks it
                    ' separately and returns "", which lets Adresse_Postal skip the part.
                    If Not _IBOCollaborateur.Adresse Is Nothing Then
                        Return _IBOCollaborateur.Adresse.Adresse
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Complément
        ''' </summary>
        <DisplayName("Complément")>
        Public ReadOnly Property CO_Complement() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    If Not _IBOCollaborateur.Adresse Is Nothing Then
                        Return _IBOCollaborateur.Adresse.Complement
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Code postal
        ''' </summary>
        <DisplayName("Code postal")>
        Public ReadOnly Property CO_CodePostal() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    If Not _IBOCollaborateur.Adresse Is Nothing Then
                        Return _IBOCollaborateur.Adresse.CodePostal
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Ville
        ''' </summary>
        <DisplayName("Ville")>
        Public ReadOnly Property CO_Ville() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    If Not _IBOCollaborateur.Adresse Is Nothing Then
                        Return _IBOCollaborateur.Adresse.Ville
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>Réécriture de la propriété : CO_CodePostal + CO_Ville</summary>
        <DisplayName("Code postal + ville")>
        Public ReadOnly Property CodePostalVille() As String
            Get
                ' Both parts and the joined text are trimmed. CO_CodePostal "C" with CO_Ville "V"
                ' gives "C V". CO_CodePostal "" with CO_Ville "V" gives "V". Both empty give "",
                ' which Adresse_Postal then skips.
                Return Trim(Trim(CO_CodePostal) & " " & Trim(CO_Ville))
            End Get
        End Property

        ''' <summary>
        ''' Champ : Code région
        ''' </summary>
        <DisplayName("Code région")>
        Public ReadOnly Property CO_CodeRegion() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    If Not _IBOCollaborateur.Adresse Is Nothing Then
                        Return _IBOCollaborateur.Adresse.CodeRegion
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Pays
        ''' </summary>
        <DisplayName("Pays")>
        Public ReadOnly Property CO_Pays() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    If Not _IBOCollaborateur.Adresse Is Nothing Then
                        Return _IBOCollaborateur.Adresse.Pays
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Service
        ''' </summary>
        <DisplayName("Service")>
        Public ReadOnly Property CO_Service() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    Return _IBOCollaborateur.Service
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Vendeur
        ''' </summary>
        <DisplayName("Vendeur")>
        Public ReadOnly Property CO_Vendeur() As Boolean
            Get
                ' Each role flag returns False both for a missing object and for a collaborator
                ' without that role, so False alone does not show which case applies.
                If Not _IBOCollaborateur Is Nothing Then
                    Return _IBOCollaborateur.Vendeur
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Caissier
        ''' </summary>
        <DisplayName("Caissier")>
        Public ReadOnly Property CO_Caissier() As Boolean
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    Return _IBOCollaborateur.Caissier
                Else
                    Return False
                End If
            End Get
        End Property


        ''' <summary>
        ''' Champ : Date création
        ''' </summary>
        <DisplayName("Date création")>
        Public ReadOnly Property CO_DateCreation() As Date
            Get
                ' Years up to 1900 are reported as New Date, the same value returned for a missing
                ' object. A stored date in year 1900 and no date therefore look identical to
                ' callers.
                If Not _IBOCollaborateur Is Nothing AndAlso _IBOCollaborateur.DateCreation.Year > 1900 Then
                    Return _IBOCollaborateur.DateCreation
                Else
                    Return New Date
                End If
            End Get
        End Property


        ''' <summary>
        ''' Champ : Acheteur
        ''' </summary>
        <DisplayName("Acheteur")>
        Public ReadOnly Property CO_Acheteur() As Boolean
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    Return _IBOCollaborateur.Acheteur
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Réceptionnaire
        ''' </summary>
        <DisplayName("Contrôleurs")>
        Public ReadOnly Property CO_Receptionnaire() As Boolean
            Get
                ' The value comes from the Receptionnaire flag while the grid label is
                ' "Contrôleurs". Changing the label alters only what is displayed.
                If Not _IBOCollaborateur Is Nothing Then
                    Return _IBOCollaborateur.Receptionnaire
                Else
                    Return False
                End If
            End Get
        End Property
        ''' <summary>
        ''' Champ : Téléphone
        ''' </summary>
        <DisplayName("Téléphone")>
        Public ReadOnly Property CO_Telephone() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    ' Telecom is a separate part that may be Nothing. The four contact getters
                    ' each check it and fall back to "" rather than throwing.
                    If Not _IBOCollaborateur.Telecom Is Nothing Then
                        Return _IBOCollaborateur.Telecom.Telephone
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property
        ''' <summary>
        ''' Champ : Télécopie
        ''' </summary>
        <DisplayName("Télécopie")>
        Public ReadOnly Property CO_Telecopie() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    If Not _IBOCollaborateur.Telecom Is Nothing Then
                        Return _IBOCollaborateur.Telecom.Telecopie
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property
        ''' <summary>
        ''' Champ : EMail
        ''' </summary>
        <DisplayName("EMail")>
        Public ReadOnly Property CO_EMail() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    If Not _IBOCollaborateur.Telecom Is Nothing Then
                        Return _IBOCollaborateur.Telecom.EMail
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property
        ''' <summary>
        ''' Champ : Téléphone portable
        ''' </summary>
        <DisplayName("Téléphone portable")>
        Public ReadOnly Property CO_TelPortable() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    If Not _IBOCollaborateur.Telecom Is Nothing Then
                        Return _IBOCollaborateur.Telecom.Portable
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property


        ''' <summary>
        ''' Champ : Chargé de recouvrement
        ''' </summary>
        <DisplayName("Chargé de recouvrement")>
        Public ReadOnly Property CO_ChargeRecouvrement() As Boolean
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    Return _IBOCollaborateur.ChargeRecouvrement
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Champ : Matricule
        ''' </summary>
        <DisplayName("Matricule")>
        Public ReadOnly Property CO_Matricule() As String
            Get
                If Not _IBOCollaborateur Is Nothing Then
                    Return _IBOCollaborateur.Matricule
                Else
                    Return ""
                End If
            End Get
        End Property
    End Class ' F_Collaborateur
End Namespace
