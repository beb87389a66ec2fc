Imports FenvaRio.Sage.ObjetsMetiers
Imports FenvaRio.Sage.ObjetsMetiers.Tables
Imports Objets100cLib

''' <summary>
''' The WiseUp Scribe file beside the company file (BIJOU.wus for BIJOU.gcm) gives articles their
''' attributes.
''' </summary>
<Collection("Sage")>
Public Class WiseUpScribeTests

    ''' <summary>
    ''' Each line of the file holds a type, a reference, an attribute name and a value, separated by
    ''' tabs. The blank line is skipped, and BAGUES does not match BAGUE.
    ''' </summary>
    <Fact>
    Public Sub ArticleGetsItsAttributesFromTheFileBesideTheCompany()
        Using C As New Company
            File.WriteAllLines(Path.Combine(C.Folder, "BIJOU.wus"), {
                "Article" & vbTab & "BAGUE" & vbTab & "Matière" & vbTab & "Or 18 carats",
                "",
                "Article" & vbTab & "BAGUES" & vbTab & "Matière" & vbTab & "Argent",
                "Article" & vbTab & "BAGUE" & vbTab & "Pierre" & vbTab & "Diamant" & vbTab & "0,5 ct"})
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            Assert.NotNull(ModuleMain.WiseUpScribeDatabase)
            Dim Attributes = F_Article.Read(C.Article1, True).WiseUpScribeAttributes
            Assert.Equal({"Matière", "Pierre"}, Attributes.Select(Function(a) a.Name))
            ' Everything after the third tab stays in the value, tabs included.
            Assert.Equal({"Or 18 carats", "Diamant" & vbTab & "0,5 ct"}, Attributes.Select(Function(a) a.Value))
            ' When the file exists, an article without entries gets an empty list.
            Assert.Empty(F_Article.Read(C.Article2, False).WiseUpScribeAttributes)
        End Using

        Using C As New Company
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            ' Without a .wus file, the database stays null and attributes are null rather than
            ' empty.
            Assert.Null(ModuleMain.WiseUpScribeDatabase)
            Assert.Null(F_Article.Read(C.Article1, True).WiseUpScribeAttributes)
        End Using
    End Sub

End Class
