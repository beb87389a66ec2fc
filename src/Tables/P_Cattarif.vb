' Wraps an IBPCategorieTarif price category for display. A shared cache keeps one wrapper per
' category title, so Read returns the same instance for repeated lookups until ClearCache is
' called.
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects
Imports System.ComponentModel
Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports Objets100cLib

Namespace Tables
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class P_Cattarif

    Shared _cache As New Dictionary(Of String, P_Cattarif)
    Public Shared Sub ClearCache()
        _cache.Clear()
    End Sub
    Public Shared Function Read(ByRef IBPCategorieTarif As Objets100cLib.IBPCategorieTarif) As P_Cattarif
        If IBPCategorieTarif Is Nothing Then Return Nothing
        ' The title is the key, so two categories with the same title share the first wrapper
        ' built, and that wrapper keeps the first object passed in.
        Dim key As String = IBPCategorieTarif.CT_Intitule
        If _cache.ContainsKey(key) = False Then
            _cache.Add(key, New P_Cattarif(IBPCategorieTarif))
        End If
        Return _cache(key)
    End Function

    Private Sub New(IBPCategorieTarif As IBPCategorieTarif)
        _IBPCategorieTarif = IBPCategorieTarif
    End Sub
    Dim _IBPCategorieTarif As IBPCategorieTarif

    <DisplayName("Intitulé")>
    Public ReadOnly Property C_Intitule As String
        Get
            If _IBPCategorieTarif IsNot Nothing Then
                Return _IBPCategorieTarif.CT_Intitule
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Prix TTC")>
    Public ReadOnly Property PrixTTC As Boolean
        Get
            If _IBPCategorieTarif IsNot Nothing Then
                Return _IBPCategorieTarif.CT_PrixTTC
            Else
                ' Nothing converts to False for Boolean.
                Return Nothing
            End If
        End Get
    End Property

End Class
End Namespace
