Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports Objets100cLib

Public Class DocumentsTests

    <Fact>
    Public Sub IndexAndTypeMapBothWaysOverEachBand()
        ' Each index is taken from one of the bands of valid indexes, and it must come back
        ' unchanged after mapping to a DocumentType and back again.
        For Each Index In {0, 8, 11, 18, 20, 27, 40, 45}
            Assert.Equal(Index, Documents.DocumentTypeOMToIndex(Documents.DocumentIndexToTypeOM(Index)))
        Next
        ' Index 6 is the sales invoice, and the archive type maps to 46, which lies beyond the
        ' sampled indexes.
        Assert.Equal(DocumentType.DocumentTypeVenteFacture, Documents.DocumentIndexToTypeOM(6))
        Assert.Equal(46, Documents.DocumentTypeOMToIndex(DocumentType.DocumentTypeInterneArchive))
    End Sub

    <Fact>
    Public Sub AnIndexInAGapThrowsTheInvalidTypeMessage()
        ' Assert.Throws matches the exact type, so the helper must throw a plain Exception rather
        ' than a subclass. Its message must end with the rejected index, here 9, which falls
        ' between two bands.
        Dim ex = Assert.Throws(Of Exception)(Sub() Documents.DocumentIndexToTypeOM(9))
        Assert.Equal("Type de document invalide : 9", ex.Message)
    End Sub

    <Fact>
    Public Sub LabelsComeFromTheResources()
        ' The same label lookup gives a separate label to a VenteFactureCpta document of
        ' credit-note provenance, while a plain invoice of normal provenance reads "Facture". The
        ' domain and status labels come from the same place.
        Assert.Equal("Facture d'avoir", Documents.DocumentTypeOMToIntitule(DocumentType.DocumentTypeVenteFactureCpta, DocumentProvenanceType.DocProvenanceAvoir))
        Assert.Equal("Facture", Documents.DocumentTypeOMToIntitule(DocumentType.DocumentTypeVenteFacture, DocumentProvenanceType.DocProvenanceNormale))
        Assert.Equal("Achat", Documents.DocumentDomaineOMToIntitule(DomaineType.DomaineTypeAchat))
        Assert.Equal("A comptabiliser", Documents.DocumentStatutOMToIntitule(DocumentType.DocumentTypeVenteFacture, DocumentStatutType.DocumentStatutTypeAPrepare))
    End Sub

End Class

''' <summary>
''' xUnit builds a new instance for each test and disposes it afterwards. So every test gets its own
''' GUID-named temporary folder, created here and deleted with all its contents in Dispose.
''' </summary>
Public Class DatabaseTests
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Writes Text to a file in the test folder and returns its full path, ready to pass to the
    ''' Sage.Database helpers.
    ''' </summary>
    Private Function Write(Name As String, Text As String) As String
        Dim FileName = Path.Combine(Folder, Name)
        System.IO.File.WriteAllText(FileName, Text)
        Return FileName
    End Function

    <Fact>
    Public Sub ConnectionStringTakesServerLineAndFileName()
        ' The server comes from the ServeurSQL line and the database from the file name without
        ' its extension. BIJOU.gcm with ServeurSQL=SRV\SAGE100 gives
        ' server=SRV\SAGE100;database=BIJOU with Windows authentication.
        Dim FileName = Write("BIJOU.gcm", "[CBASE]" & vbCrLf & "ServeurSQL=SRV\SAGE100" & vbCrLf & "Type=3" & vbCrLf)
        Assert.Equal("server=SRV\SAGE100;database=BIJOU;Trusted_Connection=yes", Sage.Database.GetMSSQLConnectionString(FileName))
        Assert.True(Sage.Database.IsSageSQLDatabase(FileName))
    End Sub

    <Fact>
    Public Sub NotASqlDatabaseWhenMissingTooLargeOrWithoutServer()
        ' There are three refusals: a path with no file, a file whose server line is followed by
        ' 2048 padding characters, and a file with no ServeurSQL line at all.
        Assert.False(Sage.Database.IsSageSQLDatabase(Path.Combine(Folder, "NONE.mae")))
        Assert.False(Sage.Database.IsSageSQLDatabase(Write("BIG.mae", "ServeurSQL=SRV" & vbCrLf & New String("x"c, 2048))))
        Assert.False(Sage.Database.IsSageSQLDatabase(Write("NOSRV.mae", "[CBASE]" & vbCrLf & "Type=3" & vbCrLf)))
    End Sub

    <Fact>
    Public Sub FileKindsIgnoreCase()
        ' Extension checks ignore case, and they accept a full path or a bare file name alike.
        Assert.True(Sage.Database.IsGCMFile("C:\Data\BIJOU.GCM"))
        Assert.True(Sage.Database.IsMAEFile("BIJOU.Mae"))
        Assert.False(Sage.Database.IsGCMFile("BIJOU.mae"))
    End Sub

End Class
