' Wraps an IBPConditionLivraison delivery condition for display. A shared cache holds one wrapper
' per condition title until ClearCache empties it. The constructor is private, so Read is the only
' public way to get an instance.
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects
Imports System.ComponentModel
Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports Objets100cLib

Namespace Tables
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class P_Condlivr

    Shared _cache As New Dictionary(Of String, P_Condlivr)
    Public Shared Sub ClearCache()
        _cache.Clear()
    End Sub
    Public Shared Function Read(ByRef IBPConditionLivraison As Objets100cLib.IBPConditionLivraison) As P_Condlivr
        If IBPConditionLivraison Is Nothing Then Return Nothing
        ' Keyed on the title, so a later object whose title is already cached gets the earlier
        ' wrapper and its data.
        Dim key As String = IBPConditionLivraison.C_Intitule
        If _cache.ContainsKey(key) = False Then
            _cache.Add(key, New P_Condlivr(IBPConditionLivraison))
        End If
        Return _cache(key)
    End Function

    Private Sub New(IBPConditionLivraison As IBPConditionLivraison)
        _IBPConditionLivraison = IBPConditionLivraison
    End Sub
    Dim _IBPConditionLivraison As IBPConditionLivraison
    Dim _P_Expedition As P_Expedition = Nothing

    <DisplayName("Intitulé")>
    Public ReadOnly Property C_Intitule As String
        Get
            If _IBPConditionLivraison IsNot Nothing Then
                Return _IBPConditionLivraison.C_Intitule
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Shows the C_Mode value under the label "Code", or "" when no object is held.
    ''' </summary>
    <DisplayName("Code")>
    Public ReadOnly Property C_Mode As String
        Get
            If _IBPConditionLivraison IsNot Nothing Then
                Return _IBPConditionLivraison.C_Mode
            Else
                Return ""
            End If
        End Get
    End Property

End Class
End Namespace
