' Wraps IBPGamme objects as read-only, display-ready values and keeps one wrapper per G_Intitule
' in a Shared cache. Repeated Read calls for the same title return the same instance until
' ClearCache runs.
Imports FenvaRio.Sage.ObjetsMetiers.Tables

Namespace Tables

<System.ComponentModel.TypeConverterAttribute(GetType(SerializableExpandableObjectConverter))>
Public Class P_Gamme

    Private _IBPGamme As Objets100cLib.IBPGamme

    Private Shared _Cache As New System.Collections.Generic.Dictionary(Of String, P_Gamme)
    Public Shared Sub ClearCache()
        _Cache.Clear()
    End Sub

    ''' <summary>
    ''' The cache key is the title only, so a later object with an already cached G_Intitule gets
    ''' the first wrapper and is not stored. Passing Nothing returns Nothing without touching the
    ''' cache.
    ''' </summary>
    Public Shared Function Read(ByRef IBPGamme As Objets100cLib.IBPGamme) As P_Gamme
        If IBPGamme Is Nothing Then Return Nothing
        Dim Key As String = IBPGamme.G_Intitule
        If Not _Cache.ContainsKey(Key) Then
            _Cache.Add(Key, New P_Gamme(IBPGamme))
        End If
        Return _Cache(Key)
    End Function

    Private Sub New(IBPGamme As Objets100cLib.IBPGamme)
        _IBPGamme = IBPGamme
    End Sub

    <System.ComponentModel.DisplayName("Intitulé")>
    Public ReadOnly Property G_Intitule As String
        Get
            If _IBPGamme IsNot Nothing Then Return _IBPGamme.G_Intitule
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Type")>
    Public ReadOnly Property G_Type As String
        Get
            If _IBPGamme IsNot Nothing Then
                ' Maps the enum to French labels; any other value falls through to an empty
                ' string.
                Select Case _IBPGamme.G_Type
                    Case Objets100cLib.GammeType.GammeTypeDivers : Return "Divers"
                    Case Objets100cLib.GammeType.GammeTypeQtes : Return "Remise par quantité"
                    Case Objets100cLib.GammeType.GammeTypeMontant : Return "Remise par montant"
                    Case Objets100cLib.GammeType.GammeTypePrixNet : Return "Prix net"
                End Select
            End If
            Return ""
        End Get
    End Property

End Class
End Namespace
