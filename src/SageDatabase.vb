' Sets up the shared state in ModuleMain from an accounting or commercial application object. Init
' empties the table caches and resets every ModuleMain field it touches, then fills them again. It
' builds a SageSQL helper only when the database type is SQL Server, and a WiseUpScribeDatabase
' only when one exists for the application's Name. SageSQL keeps one reusable SqlConnection for
' scalar and non-query calls, while GetDataTable opens its own short-lived connection.
' SetAzureCredentials works only after Init has created SageSQL, and setSwissQRCodeConfiguration
' copies a SwissQRCodeConfiguration into ModuleMain.
Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports ManagedWinapi
Imports Objets100cLib

Public Class WiseUpScribeAttribute
End Class

Public Class SageDatabase

    Private Shared _ErrorMessage As String 'Not Used

#Region "Public"

    ''' <summary>
    ''' Entry point for accounting only. The ByRef argument is only read, never reassigned. Passing
    ''' Nothing leaves every field in its reset state, so the call then acts as a full reset.
    ''' </summary>
    Public Shared Sub Init(ByRef CPTAApplication As BSCPTAApplication100c)

        ' The caches hold wrappers around objects from whatever database was attached before, so
        ' they are emptied before a new application is attached.
        ClearCache()

        ModuleMain.CIALApplication = Nothing
        ModuleMain.CPTAApplication = Nothing
        ' This overload never sets MultiMediaFolder again, so it stays empty; only the commercial
        ' overload derives it.
        ModuleMain.MultiMediaFolder = ""
        ModuleMain.SageSQL = Nothing
        ModuleMain.DossierParamCial = Nothing
        ModuleMain.WiseUpScribeDatabase = Nothing

        If CPTAApplication IsNot Nothing Then
            ModuleMain.CPTAApplication = CPTAApplication

            ' For any other database type SageSQL stays Nothing, and code that uses it must check
            ' for that.
            If ModuleMain.CPTAApplication.DatabaseInfo.DatabaseType = DatabaseType.DatabaseTypeSqlServer Then
                ModuleMain.SageSQL = New SageSQL(ModuleMain.CPTAApplication.DatabaseInfo.DatabaseName, ModuleMain.CPTAApplication.DatabaseInfo.ServerName)
            End If

            ModuleMain.WiseUpScribeDatabase = Nothing
            ' The scribe database is looked up by the application's Name and is opened only when
            ' WiseUpScribeDatabaseExist reports that it exists.
            If WiseUp.Scribe.WiseUpScribeDatabase.WiseUpScribeDatabaseExist(CPTAApplication.Name) Then
                ModuleMain.WiseUpScribeDatabase = New WiseUp.Scribe.WiseUpScribeDatabase(CPTAApplication.Name)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Commercial entry point. It also sets CPTAApplication from the commercial application's
    ''' CptaApplication, so code that reads either field works after this call.
    ''' </summary>
    Public Shared Sub Init(ByRef CIALApplication As BSCIALApplication100c)

        ClearCache()

        ' Lets TypeDescriptor-based code describe ExpandoObject instances through
        ' ExpandoObjectTypeDescriptionProvider. Only this overload registers it, and it registers
        ' it again on each call.
        System.ComponentModel.TypeDescriptor.AddProvider(New ExpandoObjectTypeDescriptionProvider(), GetType(System.Dynamic.ExpandoObject))

        ModuleMain.CIALApplication = Nothing
        ModuleMain.CPTAApplication = Nothing
        ModuleMain.SageSQL = Nothing
        ModuleMain.DossierParamCial = Nothing
        ModuleMain.MultiMediaFolder = ""
        ModuleMain.WiseUpScribeDatabase = Nothing

        If CIALApplication IsNot Nothing Then
            ModuleMain.CIALApplication = CIALApplication
            ModuleMain.CPTAApplication = ModuleMain.CIALApplication.CptaApplication

            If ModuleMain.CIALApplication.DatabaseInfo.DatabaseType = DatabaseType.DatabaseTypeSqlServer Then
                ModuleMain.SageSQL = New SageSQL(ModuleMain.CIALApplication.DatabaseInfo.DatabaseName, ModuleMain.CIALApplication.DatabaseInfo.ServerName)
            End If

            ' Name is treated as a file path, and the Multimedia folder sits beside that file. For
            ' example, a Name of C:\Data\Shop.gcm gives C:\Data\Multimedia. An empty Name leaves
            ' the folder empty.
            If ModuleMain.CIALApplication.Name <> "" Then
                Dim DossierFolder As String = System.IO.Path.GetDirectoryName(ModuleMain.CIALApplication.Name)
                ModuleMain.MultiMediaFolder = System.IO.Path.Combine(DossierFolder, "Multimedia")
            End If

            ModuleMain.WiseUpScribeDatabase = Nothing
            If WiseUp.Scribe.WiseUpScribeDatabase.WiseUpScribeDatabaseExist(ModuleMain.CIALApplication.Name) Then
                ModuleMain.WiseUpScribeDatabase = New WiseUp.Scribe.WiseUpScribeDatabase(ModuleMain.CIALApplication.Name)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies each setting into a new instance instead of keeping the caller's object, so later
    ''' changes to Configuration do not reach ModuleMain. Configuration must not be Nothing, because
    ''' every line reads from it.
    ''' </summary>
    Public Shared Sub setSwissQRCodeConfiguration(Configuration As SwissQRCodeConfiguration)
        ModuleMain.SwissQRCodeConfiguration = New SwissQRCodeConfiguration
        ModuleMain.SwissQRCodeConfiguration.DefaultBankCode = Configuration.DefaultBankCode
        ModuleMain.SwissQRCodeConfiguration.DefaultLanguage = Configuration.DefaultLanguage
        ModuleMain.SwissQRCodeConfiguration.CustomerBankCodeCustomFieldName = Configuration.CustomerBankCodeCustomFieldName
        ModuleMain.SwissQRCodeConfiguration.CustomerLanguageCustomFieldName = Configuration.CustomerLanguageCustomFieldName
        ModuleMain.SwissQRCodeConfiguration.DocumentUnstructuredMessageCustomFieldName = Configuration.DocumentUnstructuredMessageCustomFieldName
        ModuleMain.SwissQRCodeConfiguration.DocumentReferenceQRField = Configuration.DocumentReferenceQRField
        ModuleMain.SwissQRCodeConfiguration.DocumentReferenceRFField = Configuration.DocumentReferenceRFField
        ModuleMain.SwissQRCodeConfiguration.DocumentReferenceQRReplaceLetters = Configuration.DocumentReferenceQRReplaceLetters
        ModuleMain.SwissQRCodeConfiguration.DocumentReferenceSaveToFieldName = Configuration.DocumentReferenceSaveToFieldName
    End Sub

#End Region

#Region "Friend"

    ''' <summary>
    ''' Only reconfigures an existing SageSQL. When Init found no SQL Server database, the call does
    ''' nothing and raises no error.
    ''' </summary>
    Public Shared Sub SetAzureCredentials(SQLServer As String, SQLDatabase As String, CompanyName As String, Username As String, Password As String)
        If ModuleMain.SageSQL IsNot Nothing Then
            ModuleMain.SageSQL.SetAzureCredentials(SQLServer, SQLDatabase, CompanyName, Username, Password)
        End If
    End Sub

    ''' <summary>
    ''' Tables classes such as P_Gamme keep Shared dictionaries of wrappers. Init calls this first
    ''' so that wrappers from a previous database are not reused.
    ''' </summary>
    Public Shared Sub ClearCache()

        Tables.F_DocEntete.ClearCache()
        Tables.F_Article.ClearCache()
        Tables.F_Caisse.ClearCache()
        Tables.F_Collaborateur.ClearCache()
        Tables.F_CompteA.ClearCache()
        Tables.F_CompteT_Client.ClearCache()
        Tables.F_CompteT_Fournisseur.ClearCache()
        Tables.F_Famille.ClearCache()
        Tables.P_Cattarif.ClearCache()
        Tables.P_Condlivr.ClearCache()
        Tables.P_Gamme.ClearCache()
        Tables.F_Depot.ClearCache()

    End Sub

#End Region

End Class

Namespace Global.FenvaRio.Sage
''' <summary>
''' Owns one SqlConnection whose ConnectionString is set again from _ConnectionString each time
''' OpenDatabase opens it. New credentials therefore take effect on the next open without creating a
''' new connection.
''' </summary>
Friend Class SageSQL

    Private _ConnectionString As String
    Private _SQLConnexion As SqlClient.SqlConnection
    ''' <summary>
    ''' Either empty, or a bracketed schema name followed by a dot, which fits directly in front of
    ''' a table name. GetSchema returns it.
    ''' </summary>
    Private _DatabaseSchema As String = ""

    ''' <summary>
    ''' Gets the connection string from a company file name through the helper and starts with no
    ''' schema prefix.
    ''' </summary>
    Sub New(SageFilename As String)
        _ConnectionString = ObjetsMetiers.Helpers.Sage.Database.GetMSSQLConnectionString(SageFilename)
        _SQLConnexion = New SqlClient.SqlConnection(_ConnectionString)
        _DatabaseSchema = ""
    End Sub

    ''' <summary>
    ''' Uses Windows integrated security, and the schema keeps its initial empty value.
    ''' </summary>
    Sub New(Database As String, Server As String)
        _ConnectionString = String.Format("server={0};database={1};Trusted_Connection=yes", Server, Database)
        _SQLConnexion = New SqlClient.SqlConnection(_ConnectionString)
    End Sub

    Public Sub SetAzureCredentials(SQLServer As String, SQLDatabase As String, CompanyName As String, Username As String, Password As String)
        ' An empty Username switches to integrated security, and Password is then ignored.
        If Username <> "" Then
            _ConnectionString = String.Format("server={0};database={1};User Id={2};Password={3}", SQLServer, SQLDatabase, Username, Password)
        Else
            _ConnectionString = String.Format("server={0};database={1};Trusted_Connection=yes", SQLServer, SQLDatabase)
        End If

        'Company schema
        Try
            ' Doubles single quotes so that a name such as Ets d'Ici stays inside the string
            ' literal.
            Dim companyQuery = String.Format("SELECT schemaName FROM cbase.companies WHERE name = '{0}'", Replace(CompanyName, "'", "''"))
            ' GetValue opens the connection with the string assigned just above, so the lookup
            ' runs on the new server. If no company matches, it returns the empty default and the
            ' schema set earlier stays as it was.
            Dim schemaName = GetValue(companyQuery)
            If schemaName <> "" Then
                ' For example, a schemaName of acme gives [acme].
                _DatabaseSchema = String.Format("[{0}].", schemaName)
            End If
        Catch ex As Exception
            _DatabaseSchema = ""
        End Try
    End Sub

    ''' <summary>
    ''' Returns True at once when the connection is already open, without applying the current
    ''' connection string. An open failure is shown in a message box instead of being thrown, and
    ''' the return value reports whether the connection ended up open.
    ''' </summary>
    Public Function OpenDatabase() As Boolean
        If _SQLConnexion.State = ConnectionState.Open Then
            Return True
        End If

        _SQLConnexion.ConnectionString = _ConnectionString
        Try
            _SQLConnexion.Open()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
        Return _SQLConnexion.State = ConnectionState.Open
    End Function

    ''' <summary>
    ''' Close errors are shown in a message box, not thrown.
    ''' </summary>
    Public Sub CloseDatabase()
        Try
            _SQLConnexion.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Function GetSchema() As String
        Return _DatabaseSchema
    End Function

    Public Function IsOpen() As Boolean
        If _SQLConnexion IsNot Nothing Then
            Return _SQLConnexion.State = ConnectionState.Open
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens the connection, runs the statement, then closes it, even when it was already open
    ''' before the call. Returns True only when at least one row was affected. A statement that
    ''' affects zero rows, one where ExecuteNonQuery returns -1, a failed statement or a failed open
    ''' all give False.
    ''' </summary>
    Public Function Execute(ByVal SQL As String, Optional ByVal ShowErrors As Boolean = False) As Boolean

        Dim Resultat As Integer
        Dim Res As Boolean

        Res = False

        'Si ouverture OK alors execution de la commande
        If OpenDatabase() = True Then
            Try
                Dim cmd As New SqlClient.SqlCommand(SQL, _SQLConnexion)
                Resultat = cmd.ExecuteNonQuery

                'Si exécution reussi alors ...
                If Resultat > 0 Then
                    Res = True
                End If
            Catch ex As Exception
                ' Errors are silent unless ShowErrors is set, in which case the message box shows
                ' the SQL text together with the error.
                If ShowErrors = True Then MsgBox(SQL & vbCrLf & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Execute()")
            End Try
            CloseDatabase()
        End If
        Return Res
    End Function

    ''' <summary>
    ''' Works independently of _SQLConnexion and its state, because Fill opens and closes the new
    ''' connection itself. Only the first result set is returned, and any failure returns Nothing.
    ''' </summary>
    Public Function GetDataTable(SQL As String) As DataTable
        Dim DT As DataTable = Nothing
        Dim ds As DataSet = Nothing
        Using SQLConnection As New SqlClient.SqlConnection(_ConnectionString)
            Using sqlAdapter As New SqlClient.SqlDataAdapter(SQL, SQLConnection)
                Try
                    ds = New DataSet
                    sqlAdapter.Fill(ds)
                    DT = ds.Tables(0)
                Catch ex As Exception
                    DT = Nothing
                End Try
            End Using
        End Using
        ds.Dispose()
        Return DT
    End Function

    ''' <summary>
    ''' Returns Nothing when the query fails or returns no rows; otherwise returns the first row,
    ''' which is still attached to its DataTable.
    ''' </summary>
    Public Function GetDataRow(SQL As String) As DataRow
        Dim Row As DataRow = Nothing
        Dim DT As DataTable = GetDataTable(SQL)
        If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
            Row = DT.Rows(0)
        End If
        Return Row
    End Function

    ''' <summary>
    ''' Shared by all the typed getters. A connection that is already open is used and left open;
    ''' otherwise it is opened for this one query and closed afterwards. A failed open or a failed
    ''' query gives Nothing.
    ''' </summary>
    Private Function _GetValue(SQL As String, Optional ShowErrors As Boolean = False) As Object
        Dim Resultat As Object = Nothing

        ' VB reads this left to right as (State = Open) = True.
        If _SQLConnexion.State = ConnectionState.Open = True Then
            Try
                Dim cmd As New SqlClient.SqlCommand(SQL, _SQLConnexion)
                Resultat = cmd.ExecuteScalar
            Catch ex As Exception
                If ShowErrors = True Then MsgBox(SQL & vbCrLf & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "GetValue()")
            End Try
        Else
            If OpenDatabase() Then
                Try
                    Dim cmd As New SqlClient.SqlCommand(SQL, _SQLConnexion)
                    Resultat = cmd.ExecuteScalar
                Catch ex As Exception
                    If ShowErrors = True Then MsgBox(SQL & vbCrLf & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "GetValue()")
                End Try
                CloseDatabase()
            End If
        End If

        Return Resultat

    End Function

    ''' <summary>
    ''' Returns Defaut when the query yields no row (Nothing) or SQL NULL (DBNull). Otherwise the
    ''' scalar is converted with CType, so a numeric 42 becomes "42".
    ''' </summary>
    Public Function GetValue(ByVal SQL As String, Optional ByVal Defaut As String = "", Optional ByVal ShowErrors As Boolean = False) As String
        Dim Resultat As String = Defaut
        Dim Value = _GetValue(SQL, ShowErrors)
        If Value IsNot Nothing AndAlso Not IsDBNull(Value) Then
            Resultat = CType(Value, String)
        End If
        Return Resultat
    End Function

    ''' <summary>
    ''' There is no default parameter here, so a missing or NULL value returns Date's default of
    ''' 1/1/0001 00:00.
    ''' </summary>
    Public Function GetValueAsDate(ByVal SQL As String, Optional ByVal ShowErrors As Boolean = False) As Date
        Dim Resultat As Date = Nothing
        Dim Value = _GetValue(SQL, ShowErrors)
        If Value IsNot Nothing AndAlso Not IsDBNull(Value) Then
            Resultat = CType(Value, Date)
        End If
        Return Resultat
    End Function

    ''' <summary>
    ''' CType is not guarded. A value that cannot be converted, such as a non-numeric string or a
    ''' bigint above Integer.MaxValue, throws out of this method.
    ''' </summary>
    Public Function GetValueAsInteger(ByVal SQL As String, Optional ByVal Defaut As Integer = 0, Optional ByVal ShowErrors As Boolean = False) As Integer
        Dim Resultat As Integer = Defaut
        Dim Value = _GetValue(SQL, ShowErrors)
        If Value IsNot Nothing AndAlso Not IsDBNull(Value) Then
            Resultat = CType(Value, Integer)
        End If
        Return Resultat
    End Function

    ''' <summary>
    ''' Defaut is declared as Integer and is widened to Double when the value is missing or NULL.
    ''' </summary>
    Public Function GetValueAsDouble(ByVal SQL As String, Optional ByVal Defaut As Integer = 0, Optional ByVal ShowErrors As Boolean = False) As Double
        Dim Resultat As Double = Defaut
        Dim Value = _GetValue(SQL, ShowErrors)
        If Value IsNot Nothing AndAlso Not IsDBNull(Value) Then
            Resultat = CType(Value, Double)
        End If
        Return Resultat
    End Function

End Class
End Namespace

''' <summary>
''' Settings holder with defaults. The custom-field name properties start empty, and
''' DocumentReferenceQRField defaults to an expression that combines DO_Piece, DO_Date and cbMarq.
''' </summary>
Public Class SwissQRCodeConfiguration
    Private _DefaultBankCode As String = "QIBAN"
    Public Property DefaultBankCode As String
        Get
            Return _DefaultBankCode
        End Get
        Set(value As String)
            _DefaultBankCode = value
        End Set
    End Property

    Private _DefaultLanguage As String = "FR"
    Public Property DefaultLanguage As String
        Get
            Return _DefaultLanguage
        End Get
        Set(value As String)
            _DefaultLanguage = value
        End Set
    End Property

    Private _CustomerBankCodeCustomFieldName As String = ""
    Public Property CustomerBankCodeCustomFieldName As String
        Get
            Return _CustomerBankCodeCustomFieldName
        End Get
        Set(value As String)
            _CustomerBankCodeCustomFieldName = value
        End Set
    End Property

    Private _CustomerLanguageCustomFieldName As String = ""
    Public Property CustomerLanguageCustomFieldName As String
        Get
            Return _CustomerLanguageCustomFieldName
        End Get
        Set(value As String)
            _CustomerLanguageCustomFieldName = value
        End Set
    End Property

    Private _DocumentUnstructuredMessageCustomFieldName As String = ""
    Public Property DocumentUnstructuredMessageCustomFieldName As String
        Get
            Return _DocumentUnstructuredMessageCustomFieldName
        End Get
        Set(value As String)
            _DocumentUnstructuredMessageCustomFieldName = value
        End Set
    End Property

    Private _DocumentReferenceQRField As String = "DO_Piece + DO_Date + cbMarq"
    Public Property DocumentReferenceQRField As String
        Get
            Return _DocumentReferenceQRField
        End Get
        Set(value As String)
            _DocumentReferenceQRField = value
        End Set
    End Property

    Private _DocumentReferenceRFField As String = "DO_Ref"
    Public Property DocumentReferenceRFField As String
        Get
            Return _DocumentReferenceRFField
        End Get
        Set(value As String)
            _DocumentReferenceRFField = value
        End Set
    End Property

    Private _DocumentReferenceSaveToFieldName As String = ""
    Public Property DocumentReferenceSaveToFieldName As String
        Get
            Return _DocumentReferenceSaveToFieldName
        End Get
        Set(value As String)
            _DocumentReferenceSaveToFieldName = value
        End Set
    End Property

    ''' <summary>
    ''' Off by default.
    ''' </summary>
    Private _DocumentReferenceQRReplaceLetters As Boolean = False
    Public Property DocumentReferenceQRReplaceLetters As Boolean
        Get
            Return _DocumentReferenceQRReplaceLetters
        End Get
        Set(value As Boolean)
            _DocumentReferenceQRReplaceLetters = value
        End Set
    End Property
End Class
