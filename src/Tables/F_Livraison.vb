' Wraps an Objets100cLib client delivery object and exposes its name, address parts, contact
' details, shipping mode and delivery condition as read-only, display-named properties for a
' property grid. Each getter checks the wrapped object and the Adresse or Telecom sub-object,
' returning "" or False when either is missing. Composite values (CodePostalVille,
' Adresse_Complete) are built only from the single-part getters, so they inherit the same
' empty-string fallbacks. The shipping and condition wrappers are created on first read and
' cached.
Imports System.ComponentModel

Namespace Tables

    <TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class F_Livraison

        ''' <summary>
        ''' May be Nothing; all getters guard against that before reaching into it.
        ''' </summary>
        Private _IBOClientLivraison As Objets100cLib.IBOClientLivraison3
        ''' <summary>
        ''' Filled once by N_Expedition and then reused, even after the source Expedition becomes
        ''' Nothing.
        ''' </summary>
        Private _P_Expedition As P_Expedition = Nothing
        ''' <summary>
        ''' Filled by N_Condition through P_Condlivr.Read rather than a constructor.
        ''' </summary>
        Private _P_Condlivr As P_Condlivr = Nothing

        Public Sub New(ByVal IBOClientLivraison As Objets100cLib.IBOClientLivraison3)
            _IBOClientLivraison = IBOClientLivraison
        End Sub

        ''' <summary>
        ''' Hidden from the property grid; it gives callers the raw object for calls this wrapper
        ''' does not expose.
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property IBOClientLivraison3 As Objets100cLib.IBOClientLivraison3
            Get
                Return _IBOClientLivraison
            End Get
        End Property

        <DisplayName("Adresse complète")>
        Public ReadOnly Property Adresse_Complete As String
            Get
                ' Joins the non-empty parts in the fixed order address, complement, region code,
                ' postal code with city, country, with a line break only between parts. Example:
                ' address "A", empty complement and region, code "12345", city "V", no country
                ' gives "A" + newline + "12345 V".
                Dim Adr As String = ""

                ' In VB a Nothing string compares equal to "", so a part that is Nothing is
                ' skipped like an empty one.
                If (Not LI_Adresse = "") Then
                    Adr = LI_Adresse
                End If

                If (Not LI_Complement = "") Then
                    ' The separator is added only when something is already there, so the result
                    ' never starts with a line break or holds blank lines.
                    If (Not Adr = "") Then
                        Adr += vbNewLine
                    End If
                    Adr += LI_Complement
                End If

                If (Not LI_CodeRegion = "") Then
                    If (Not Adr = "") Then
                        Adr += vbNewLine
                    End If
                    Adr += LI_CodeRegion
                End If

                ' CodePostalVille is already trimmed, so a blank code and a blank city add nothing
                ' here.
                If (Not CodePostalVille = "") Then
                    If (Not Adr = "") Then
                        Adr += vbNewLine
                    End If
                    Adr += CodePostalVille
                End If

                If (Not LI_Pays = "") Then
                    If (Not Adr = "") Then
                        Adr += vbNewLine
                    End If
                    Adr += LI_Pays
                End If

                Return Adr

            End Get
        End Property

        <DisplayName("Principal")>
        Public ReadOnly Property LI_Principal() As Boolean
            Get
                If (Not _IBOClientLivraison Is Nothing) Then

                    ' The test is reference identity with the client's main delivery object, not a
                    ' comparison of fields. Client is read without a Nothing check.
                    If (_IBOClientLivraison.Client.LivraisonPrincipal Is _IBOClientLivraison) Then
                        Return True
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If
            End Get
        End Property

        <DisplayName("Intitulé")>
        Public ReadOnly Property LI_Intitule() As String
            Get
                If (Not _IBOClientLivraison Is Nothing) Then
                    Return _IBOClientLivraison.LI_Intitule
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Adresse")>
        Public ReadOnly Property LI_Adresse() As String
            Get
                ' The Adresse sub-object can be missing even when the delivery object exists; both
                ' cases give "".
                If (Not _IBOClientLivraison Is Nothing AndAlso
                    Not _IBOClientLivraison.Adresse Is Nothing) Then
                    Return _IBOClientLivraison.Adresse.Adresse
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Complément")>
        Public ReadOnly Property LI_Complement() As String
            Get
                If (Not _IBOClientLivraison Is Nothing AndAlso
                    Not _IBOClientLivraison.Adresse Is Nothing) Then
                    Return _IBOClientLivraison.Adresse.Complement
                Else
                    Return ""

                End If
            End Get
        End Property

        <DisplayName("Code postal")>
        Public ReadOnly Property LI_CodePostal() As String
            Get
                If (Not _IBOClientLivraison Is Nothing AndAlso
                    Not _IBOClientLivraison.Adresse Is Nothing) Then
                    Return _IBOClientLivraison.Adresse.CodePostal
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Ville")>
        Public ReadOnly Property LI_Ville() As String
            Get
                If (Not _IBOClientLivraison Is Nothing AndAlso
                    Not _IBOClientLivraison.Adresse Is Nothing) Then
                    Return _IBOClientLivraison.Adresse.Ville
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Code postal + ville")>
        Public ReadOnly Property CodePostalVille() As String
            Get
                ' Trim of Nothing yields "", and the outer Trim drops the joining space when one
                ' side is empty. Example: code " 12345" and city "" give "12345 " and then
                ' "12345".
                Return Trim(Trim(LI_CodePostal) + " " + Trim(LI_Ville))
            End Get
        End Property

        <DisplayName("Code région")>
        Public ReadOnly Property LI_CodeRegion() As String
            Get
                If (Not _IBOClientLivraison Is Nothing AndAlso
                    Not _IBOClientLivraison.Adresse Is Nothing) Then
                    Return _IBOClientLivraison.Adresse.CodeRegion
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Pays")>
        Public ReadOnly Property LI_Pays() As String
            Get
                If (Not _IBOClientLivraison Is Nothing AndAlso
                    Not _IBOClientLivraison.Adresse Is Nothing) Then
                    Return _IBOClientLivraison.Adresse.Pays
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Contact")>
        Public ReadOnly Property LI_Contact() As String
            Get
                If (Not _IBOClientLivraison Is Nothing) Then
                    Return _IBOClientLivraison.LI_Contact
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Téléphone")>
        Public ReadOnly Property LI_Telephone() As String
            Get
                ' Phone fields come from the Telecom sub-object, checked separately from Adresse.
                If (Not _IBOClientLivraison Is Nothing AndAlso
                    Not _IBOClientLivraison.Telecom Is Nothing) Then
                    Return _IBOClientLivraison.Telecom.Telephone
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Télécopie")>
        Public ReadOnly Property LI_Telecopie() As String
            Get
                If (Not _IBOClientLivraison Is Nothing AndAlso
                    Not _IBOClientLivraison.Telecom Is Nothing) Then
                    Return _IBOClientLivraison.Telecom.Telecopie
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("E-mail")>
        Public ReadOnly Property LI_EMail() As String
            Get
                If (Not _IBOClientLivraison Is Nothing AndAlso
                    Not _IBOClientLivraison.Telecom Is Nothing) Then
                    Return _IBOClientLivraison.Telecom.EMail
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Téléphone portable")>
        Public ReadOnly Property LI_TelPortable() As String
            Get
                If (Not _IBOClientLivraison Is Nothing AndAlso
                    Not _IBOClientLivraison.Telecom Is Nothing) Then
                    Return _IBOClientLivraison.Telecom.Portable
                Else
                    Return ""
                End If
            End Get
        End Property

        <DisplayName("Mode d'expédition")>
        Public ReadOnly Property N_Expedition() As P_Expedition
            Get
                ' Built only on the first read where Expedition exists. When the source is
                ' missing, the earlier cached wrapper, or Nothing, is returned.
                If (Not _IBOClientLivraison Is Nothing AndAlso
                    Not _IBOClientLivraison.Expedition Is Nothing) Then
                    If (_P_Expedition Is Nothing) Then
                        _P_Expedition = New P_Expedition(_IBOClientLivraison.Expedition)
                    End If
                    Return _P_Expedition
                Else
                    Return _P_Expedition
                End If
            End Get
        End Property

        <DisplayName("Condition de livraison")>
        Public ReadOnly Property N_Condition() As P_Condlivr
            Get
                If (Not _IBOClientLivraison Is Nothing AndAlso
                    Not _IBOClientLivraison.ConditionLivraison Is Nothing) Then
                    If (_P_Condlivr Is Nothing) Then
                        ' The result of Read is cached as returned; if it is Nothing, Read runs
                        ' again on the next access.
                        _P_Condlivr = P_Condlivr.Read(_IBOClientLivraison.ConditionLivraison)
                    End If
                    Return _P_Condlivr
                Else
                    Return _P_Condlivr
                End If
            End Get
        End Property

    End Class
End Namespace
