' Wraps one Objets100cLib bank-detail object of a third party and exposes its fields as read-only
' properties with display names, shown expandable through the serializable converter. Each getter
' reads straight through to the wrapped object on every call. When the object, or its Adresse
' part, is Nothing, a getter falls back to "", False or the default Date. Adresse_Complete builds
' a multi-line address from the address getters and CodePostalVille, so those getters must keep
' their empty-string fallbacks. The only state kept between calls is the currency wrapper that
' N_Devise builds on first read.
Imports System.ComponentModel
Imports System.Xml.Serialization
Namespace Tables

    ''' <summary>
    ''' Objet métier Banque tiers
    ''' </summary>
    <TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class F_BanqueT
        ''' <summary>
        ''' The wrapped object may be Nothing, since the public constructor accepts it as given. In
        ''' that case every property returns its empty default instead of throwing.
        ''' </summary>
        Private _IBOTiersBanque As Objets100cLib.IBOTiersBanque3
        ''' <summary>
        ''' N_Devise fills this lazily. It stays Nothing until N_Devise is first read while the
        ''' wrapped object has a Devise.
        ''' </summary>
        Private _P_Devise As P_Devise = Nothing
        ''' <summary>
        ''' Unlike F_Collaborateur and F_CompteA, this class has no cache. Each construction gives a
        ''' separate wrapper, and each wrapper builds its own N_Devise instance.
        ''' </summary>
        Public Sub New(ByVal IBOTiersBanque As Objets100cLib.IBOTiersBanque3)
            _IBOTiersBanque = IBOTiersBanque
        End Sub

        ''' <summary>
        ''' Intitulé
        ''' </summary>
        <DisplayName("Intitulé")>
        Public ReadOnly Property BT_Intitule() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    Return _IBOTiersBanque.BT_Intitule
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Code banque
        ''' </summary>
        <DisplayName("Code banque")>
        Public ReadOnly Property BT_Banque() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    Return _IBOTiersBanque.BT_Banque
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Guichet
        ''' </summary>
        <DisplayName("Guichet")>
        Public ReadOnly Property BT_Guichet() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    Return _IBOTiersBanque.BT_Guichet
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Compte
        ''' </summary>
        <DisplayName("Compte")>
        Public ReadOnly Property BT_Compte() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    Return _IBOTiersBanque.BT_Compte
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Clé
        ''' </summary>
        <DisplayName("Clé")>
        Public ReadOnly Property BT_Cle() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    Return _IBOTiersBanque.BT_Cle
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Commentaire
        ''' </summary>
        <DisplayName("Commentaire")>
        Public ReadOnly Property BT_Commentaire() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    Return _IBOTiersBanque.BT_Commentaire
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Structure 0 => RibTypeLocal, 1 => RibTypeAutre, 2 => RibTypeBban, 3 => RibTypeIban
        ''' </summary>
        <DisplayName("Structure")>
        Public ReadOnly Property BT_Struct() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    ' Maps the RibType value to a display label. Any value other than the four
                    ' listed gives "" rather than a number, which is also the result for a missing
                    ' object.
                    Select Case _IBOTiersBanque.BT_Struct
                        Case Objets100cLib.RibType.RibTypeLocal
                            Return "Locale"
                        Case Objets100cLib.RibType.RibTypeAutre
                            Return "Autre"
                        Case Objets100cLib.RibType.RibTypeBban
                            Return "BBAN"
                        Case Objets100cLib.RibType.RibTypeIban
                            Return "IBAN"
                        Case Else
                            Return ""
                    End Select
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Devise
        ''' </summary>
        <DisplayName("Devise")>
        Public ReadOnly Property N_Devise() As P_Devise
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    ' The currency wrapper is built only once. After the first non-Nothing Devise
                    ' is wrapped, later reads return that same P_Devise even if Devise is Nothing
                    ' by then. While Devise stays Nothing, the result is Nothing.
                    If Not _IBOTiersBanque.Devise Is Nothing AndAlso _P_Devise Is Nothing Then
                        _P_Devise = New P_Devise(_IBOTiersBanque.Devise)
                    End If
                    Return _P_Devise
                Else
                    Return _P_Devise
                End If
            End Get
        End Property

        ''' <summary>
        ''' Adresse complète
        ''' </summary>
        <DisplayName("Adresse complète")>
        Public ReadOnly Property Adresse_Complete() As String
            Get
                ' Joins the non-empty parts with vbCrLf in a fixed order: address, complement,
                ' region code, postal code with city, then country. A separator is added only when
                ' earlier text exists, so no leading or doubled line break appears. Example:
                ' Adresse "A1", Complement "", CodeRegion "", CodePostal "C", Ville "V" and Pays
                ' "P" give three lines, "A1", "C V" and "P". All parts empty give "".
                Dim ReadAdresse_Complete As String = ""

                ' VB's = operator treats a Nothing string as equal to "", so a Nothing field from
                ' the library is skipped here just like an empty one.
                If Not BT_Adresse = "" Then
                    ReadAdresse_Complete = BT_Adresse
                End If
                If Not BT_Complement = "" Then
                    If Not ReadAdresse_Complete = "" Then ReadAdresse_Complete = ReadAdresse_Complete & vbCrLf
                    ReadAdresse_Complete = ReadAdresse_Complete & BT_Complement
                End If

                If Not BT_CodeRegion = "" Then
                    If Not ReadAdresse_Complete = "" Then ReadAdresse_Complete = ReadAdresse_Complete & vbCrLf
                    ReadAdresse_Complete = ReadAdresse_Complete & BT_CodeRegion
                End If

                ' CodePostalVille is used instead of the two raw fields. That way, a missing
                ' postal code or city leaves no lone space on this line, and both missing skip the
                ' line entirely.
                If Not CodePostalVille = "" Then
                    If Not ReadAdresse_Complete = "" Then ReadAdresse_Complete = ReadAdresse_Complete & vbCrLf
                    ReadAdresse_Complete = ReadAdresse_Complete & CodePostalVille
                End If

                If Not BT_Pays = "" Then
                    If Not ReadAdresse_Complete = "" Then ReadAdresse_Complete = ReadAdresse_Complete & vbCrLf
                    ReadAdresse_Complete = ReadAdresse_Complete & BT_Pays
                End If

                Return ReadAdresse_Complete
            End Get
        End Property

        ''' <summary>
        ''' Adresse
        ''' </summary>
        <DisplayName("Adresse")>
        Public ReadOnly Property BT_Adresse() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    ' Adresse gets its own check because the bank object can exist without an
                    ' address part. The same two-level check repeats in each address getter below,
                    ' each returning "" so that Adresse_Complete can skip it.
                    If Not _IBOTiersBanque.Adresse Is Nothing Then
                        Return _IBOTiersBanque.Adresse.Adresse
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Complément
        ''' </summary>
        <DisplayName("Complément")>
        Public ReadOnly Property BT_Complement() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    If Not _IBOTiersBanque.Adresse Is Nothing Then
                        Return _IBOTiersBanque.Adresse.Complement
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Code postal
        ''' </summary>
        <DisplayName("Code postal")>
        Public ReadOnly Property BT_CodePostal() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    If Not _IBOTiersBanque.Adresse Is Nothing Then
                        Return _IBOTiersBanque.Adresse.CodePostal
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Ville
        ''' </summary>
        <DisplayName("Ville")>
        Public ReadOnly Property BT_Ville() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    If Not _IBOTiersBanque.Adresse Is Nothing Then
                        Return _IBOTiersBanque.Adresse.Ville
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>Réécriture de la propriété : BT_CodePostal + BT_Ville</summary>
        <DisplayName("Code postal + ville")>
        Public ReadOnly Property CodePostalVille() As String
            Get
                ' Each part is trimmed, the two are joined by one space, and the whole is trimmed
                ' again, so a missing half leaves no edge space. CodePostal " C " with Ville "V"
                ' gives "C V". CodePostal "C" with Ville "" gives "C". Both empty give "".
                Return Trim(Trim(BT_CodePostal) & " " & Trim(BT_Ville))
            End Get
        End Property

        ''' <summary>
        ''' Pays
        ''' </summary>
        <DisplayName("Pays")>
        Public ReadOnly Property BT_Pays() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    If Not _IBOTiersBanque.Adresse Is Nothing Then
                        Return _IBOTiersBanque.Adresse.Pays
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' BIC
        ''' </summary>
        <DisplayName("BIC")>
        Public ReadOnly Property BT_Bic() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    Return _IBOTiersBanque.BT_Bic
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Code IBAN
        ''' </summary>
        <DisplayName("Code IBAN")>
        Public ReadOnly Property BT_IBAN() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    Return _IBOTiersBanque.BT_IBAN
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Calcul automatique de l'IBAN si manipulation d'un RIB français
        ''' </summary>
        <DisplayName("Calcul automatique de l'IBAN")>
        Public ReadOnly Property BT_CalculIBAN() As Boolean
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    ' False comes back both when the object is missing and when the object's flag
                    ' is off, so callers cannot tell these two cases apart from this value.
                    Return _IBOTiersBanque.BT_CalculIBAN
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Rérérence mandat
        ''' </summary>
        <DisplayName("Référence mandat")>
        Public ReadOnly Property BT_MandatRef() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    Return _IBOTiersBanque.BT_MandatRef
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Date de signature du mandat
        ''' </summary>
        <DisplayName("Date signature mandat")>
        Public ReadOnly Property BT_MandatDate() As Date
            Get
                ' A missing object and any year up to 1900 both yield New Date, so callers test a
                ' single value for "no date". Year 1901 or later passes through unchanged.
                If Not _IBOTiersBanque Is Nothing AndAlso _IBOTiersBanque.BT_MandatDate.Year > 1900 Then
                    Return _IBOTiersBanque.BT_MandatDate
                Else
                    Return New Date
                End If
            End Get
        End Property

        ''' <summary>
        ''' Libellé banque
        ''' </summary>
        <DisplayName("Nom d'agence")>
        Public ReadOnly Property BT_NomAgence() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    Return _IBOTiersBanque.BT_NomAgence
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Code région agence
        ''' </summary>
        <DisplayName("Code région agence")>
        Public ReadOnly Property BT_CodeRegion() As String
            Get
                ' The region code is taken from the Adresse part, not from a bank-agency field. It
                ' supplies the third possible line of Adresse_Complete.
                If Not _IBOTiersBanque Is Nothing Then
                    If Not _IBOTiersBanque.Adresse Is Nothing Then
                        Return _IBOTiersBanque.Adresse.CodeRegion
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Pays agence
        ''' </summary>
        <DisplayName("Pays agence")>
        Public ReadOnly Property BT_PaysAgence() As String
            Get
                If Not _IBOTiersBanque Is Nothing Then
                    Return _IBOTiersBanque.BT_PaysAgence
                Else
                    Return ""
                End If
            End Get
        End Property

    End Class ' F_BanqueT
End Namespace
