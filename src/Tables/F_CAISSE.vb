' Loads a cash register row by number and resolves its linked counter customer, collaborator,
' cashier and depot into table objects shown as expandable read-only properties. Read is the only
' way in: it keeps one instance per register number in a shared cache and builds it on first
' request through the private constructor. The constructor queries the register row over
' ModuleMain.SageSQL, then looks up each link through the accounting or commercial application
' factories. ClearCache empties the cache, so later reads query the database again.
Imports System.ComponentModel

Namespace Tables
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class F_Caisse

    Private _Client As F_CompteT_Client = Nothing
    Private _Collaborateur As F_Collaborateur = Nothing
    Private _Caissier As F_Collaborateur = Nothing
    Private _Depot As F_Depot = Nothing
    Private _CA_Intitule As String


    ''' <summary>
    ''' Shared by all callers and filled only by Read; entries stay until ClearCache, so database
    ''' changes made after the first read are not seen before then.
    ''' </summary>
    Private Shared _Cache As New Dictionary(Of Integer, F_Caisse)

    Public Shared Sub ClearCache()
        _Cache.Clear()
    End Sub

    Public Shared Function Read(ByVal CA_No As Integer) As F_Caisse
        ' Zero is treated as no register and is never cached.
        If CA_No = 0 Then Return Nothing

        If Not _Cache.ContainsKey(CA_No) Then
            ' The instance is cached even if the constructor stopped early, so a missing row or
            ' connection leaves a cached object whose properties stay Nothing until ClearCache.
            _Cache.Add(CA_No, New F_Caisse(CA_No))
        End If
        Return _Cache(CA_No)
    End Function

    Private Sub New(ByVal CA_No As Integer)
        ' With no SQL connection the object is left with every field at Nothing.
        If ModuleMain.SageSQL Is Nothing Then
            Exit Sub
        End If

        Dim ligne_caisse As DataRow = ModuleMain.SageSQL.GetDataRow(String.Format("SELECT * FROM {0}F_Caisse WHERE CA_No = {1}", ModuleMain.SageSQL.GetSchema, CA_No))
        If ligne_caisse Is Nothing Then Exit Sub

        _CA_Intitule = Helpers.Data.DataRowString(ligne_caisse, "CA_Intitule", "")

        'client
        Dim Num_Client As String = Helpers.Data.DataRowString(ligne_caisse, "CT_Num", "")
        ' The customer is set only when the accounting application is open and its client factory
        ' reports the CT_Num number as existing; otherwise _Client stays Nothing.
        If ModuleMain.CPTAApplication IsNot Nothing AndAlso ModuleMain.CPTAApplication.FactoryClient.ExistNumero(Num_Client) Then _Client = F_CompteT_Client.Read(ModuleMain.CPTAApplication.FactoryClient.ReadNumero(Num_Client), False)

        Dim ligne_collab_caisse As DataRow
        ' The collaborator row is fetched by number, but the business object is then found by last
        ' and first name, so collaborators sharing a name resolve to whichever one ReadNomPrenom
        ' returns.
        If Helpers.Data.DataRowInt(ligne_caisse, "CO_No", 0) <> 0 AndAlso ModuleMain.CPTAApplication IsNot Nothing Then
            ligne_collab_caisse = ModuleMain.SageSQL.GetDataRow(String.Format("SELECT * FROM {0}F_COLLABORATEUR WHERE CO_No = {1}", ModuleMain.SageSQL.GetSchema, Helpers.Data.DataRowInt(ligne_caisse, "CO_No", 0)))
            If ModuleMain.CPTAApplication.FactoryCollaborateur.ExistNomPrenom(Helpers.Data.DataRowString(ligne_collab_caisse, "CO_Nom", ""), Helpers.Data.DataRowString(ligne_collab_caisse, "CO_Prenom", "")) Then
                _Collaborateur = F_Collaborateur.Read(ModuleMain.CPTAApplication.FactoryCollaborateur.ReadNomPrenom(Helpers.Data.DataRowString(ligne_collab_caisse, "CO_Nom", ""), Helpers.Data.DataRowString(ligne_collab_caisse, "CO_Prenom", "")))
            End If
        End If

        ' Same name-based lookup as above, driven by CO_NoCaissier and reusing the row variable.
        If Helpers.Data.DataRowInt(ligne_caisse, "CO_NoCaissier", 0) <> 0 AndAlso ModuleMain.CPTAApplication IsNot Nothing Then
            ligne_collab_caisse = ModuleMain.SageSQL.GetDataRow(String.Format("SELECT * FROM {0}F_COLLABORATEUR WHERE CO_No = {1}", ModuleMain.SageSQL.GetSchema, Helpers.Data.DataRowInt(ligne_caisse, "CO_NoCaissier", 0)))
            If ModuleMain.CPTAApplication.FactoryCollaborateur.ExistNomPrenom(Helpers.Data.DataRowString(ligne_collab_caisse, "CO_Nom", ""), Helpers.Data.DataRowString(ligne_collab_caisse, "CO_Prenom", "")) Then
                _Caissier = F_Collaborateur.Read(ModuleMain.CPTAApplication.FactoryCollaborateur.ReadNomPrenom(Helpers.Data.DataRowString(ligne_collab_caisse, "CO_Nom", ""), Helpers.Data.DataRowString(ligne_collab_caisse, "CO_Prenom", "")))
            End If
        End If

        ' The depot needs the commercial application rather than the accounting one, and it is
        ' matched by the intitulé read from F_DEPOT, not by number.
        If Helpers.Data.DataRowInt(ligne_caisse, "DE_No", 0) <> 0 AndAlso ModuleMain.CIALApplication IsNot Nothing Then
            Dim ligne_depot As DataRow = ModuleMain.SageSQL.GetDataRow(String.Format("SELECT * FROM {0}F_DEPOT WHERE DE_No = {1}", ModuleMain.SageSQL.GetSchema, Helpers.Data.DataRowInt(ligne_caisse, "DE_No", 0)))
            If ModuleMain.CIALApplication.FactoryDepot.ExistIntitule(Helpers.Data.DataRowString(ligne_depot, "DE_Intitule", "")) Then _Depot = F_Depot.Read(ModuleMain.CIALApplication.FactoryDepot.ReadIntitule(Helpers.Data.DataRowString(ligne_depot, "DE_Intitule", "")))
        End If

    End Sub

    '
    ' Constructeur d'objet "Caisses"
    '
    <DisplayName("Intitulé")> ReadOnly Property CA_Intitule() As String
        Get
            Return _CA_Intitule
        End Get
    End Property

    ''' <summary>
    ''' ExpandableObjectConverter lets a property grid unfold the linked object's own properties
    ''' under this entry.
    ''' </summary>
    <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    <DisplayName("Client comptoir")> ReadOnly Property CT_Num() As F_CompteT_Client
        Get
            Return _Client
        End Get
    End Property

    <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    <DisplayName("Collaborateur")> ReadOnly Property CO_No() As F_Collaborateur
        Get
            Return _Collaborateur
        End Get
    End Property

    <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    <DisplayName("Caissier")> ReadOnly Property CO_NoCaissier() As F_Collaborateur
        Get
            Return _Caissier
        End Get
    End Property

    <TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    <DisplayName("Dépôt")> ReadOnly Property DE_No() As F_Depot
        Get
            Return _Depot
        End Get
    End Property

End Class
End Namespace
