' Replacement for the WiseUp Scribe attribute database, written for this project: only what the
' library calls (SageDatabase.vb, Tables/F_Article.vb).
'
' The database of a company file is the plain text file with the same name and the extension
' .wus in the same folder (C:\x\BIJOU.gcm -> C:\x\BIJOU.wus), UTF-8, one attribute value a line:
'     scope<TAB>key<TAB>name<TAB>value
' scope is a name of AttributeScope (Article), key the entity's key (for an article its AR_Ref,
' matched exactly), name the attribute's name, value the rest of the line. The lines of one scope
' and key make one entity, with its values in file order. Blank lines are skipped. The file is
' read once, when the database is opened.

Public Class WiseUpScribeDatabase

    Public Enum AttributeScope
        Article
    End Enum

    Private ReadOnly _Entities As New EntityCollection()

    Public Shared Function WiseUpScribeDatabaseExist(companyFileName As String) As Boolean
        If String.IsNullOrEmpty(companyFileName) Then Return False
        Return File.Exists(DatabaseFileName(companyFileName))
    End Function

    Public Sub New(companyFileName As String)
        For Each Line As String In File.ReadAllLines(DatabaseFileName(companyFileName))
            If Line.Trim() = "" Then Continue For
            Dim Fields As String() = Line.Split(New Char() {ControlChars.Tab}, 4)
            If Fields.Length < 4 Then Throw New InvalidDataException("WiseUp Scribe line without 4 fields: " & Line)
            Dim Scope As AttributeScope = CType([Enum].Parse(GetType(AttributeScope), Fields(0)), AttributeScope)
            _Entities.Add(Scope, Fields(1), New AttributeValue(Fields(2), Fields(3)))
        Next
    End Sub

    Public ReadOnly Property Entities As EntityCollection
        Get
            Return _Entities
        End Get
    End Property

    Private Shared Function DatabaseFileName(companyFileName As String) As String
        Return Path.ChangeExtension(companyFileName, ".wus")
    End Function

End Class

''' <summary>The entities of a database, found by scope and key.</summary>
Public Class EntityCollection

    Private ReadOnly _Entities As New Dictionary(Of String, Entity)(StringComparer.Ordinal)

    ''' <summary>The entity of this scope and key, or Nothing when the database has none.</summary>
    Public Function GetEntity(scope As WiseUpScribeDatabase.AttributeScope, key As String) As Entity
        Dim Found As Entity = Nothing
        _Entities.TryGetValue(scope.ToString() & ControlChars.Tab & key, Found)
        Return Found
    End Function

    Friend Sub Add(scope As WiseUpScribeDatabase.AttributeScope, key As String, value As AttributeValue)
        Dim Found As Entity = GetEntity(scope, key)
        If Found Is Nothing Then
            Found = New Entity(scope, key)
            _Entities.Add(scope.ToString() & ControlChars.Tab & key, Found)
        End If
        Found.AttributeValues.Add(value)
    End Sub

End Class

Public Class Entity

    Private ReadOnly _Scope As WiseUpScribeDatabase.AttributeScope
    Private ReadOnly _Key As String
    Private ReadOnly _AttributeValues As New List(Of AttributeValue)()

    Friend Sub New(scope As WiseUpScribeDatabase.AttributeScope, key As String)
        _Scope = scope
        _Key = key
    End Sub

    Public ReadOnly Property Scope As WiseUpScribeDatabase.AttributeScope
        Get
            Return _Scope
        End Get
    End Property

    Public ReadOnly Property Key As String
        Get
            Return _Key
        End Get
    End Property

    Public ReadOnly Property AttributeValues As List(Of AttributeValue)
        Get
            Return _AttributeValues
        End Get
    End Property

End Class

Public Class AttributeValue

    Private ReadOnly _Name As String
    Private ReadOnly _Value As String

    Friend Sub New(name As String, value As String)
        _Name = name
        _Value = value
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property

    Public ReadOnly Property Value As String
        Get
            Return _Value
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return _Name & " = " & _Value
    End Function

End Class
