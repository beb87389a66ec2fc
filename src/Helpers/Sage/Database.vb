' Reads connection details for a Sage file backed by SQL Server. The server instance comes from a
' "ServeurSQL=" line inside the file and the database name from the file name; both are joined
' into a connection string that uses Windows integrated authentication. IsSageSQLDatabase uses the
' same instance lookup to recognise such small descriptor files.
Imports System.IO

Namespace Helpers.Sage
    Public Class Database

        Public Shared Function GetMSSQLConnectionString(ByRef SageFileName As String) As String
            Return String.Format("server={0};database={1};Trusted_Connection=yes",
                                 Database.GetMSSQLServerInstanceName(SageFileName),
                                 Database.GetMSSQLServerDatabaseName(SageFileName)
                                 )


        End Function

        Public Shared Function GetMSSQLServerInstanceName(ByRef SageFileName As String) As String
            Dim instanceName As String = String.Empty
            ' Encoding is taken from a byte order mark when one is present. Scanning stops at the
            ' first line that contains "ServeurSQL=" anywhere in it, and keeps only the text
            ' between the first and second "=". The result is empty when no such line exists.
            Using sr As New IO.StreamReader(SageFileName, True)
                While sr.Peek <> -1
                    Dim line As String = sr.ReadLine
                    If line.Contains("ServeurSQL=") Then
                        instanceName = line.Split("="c)(1)
                        Exit While
                    End If
                End While
            End Using
            Return instanceName
        End Function

        Public Shared Function GetMSSQLServerDatabaseName(ByRef SageFileName As String) As String
            ' For example, "C:\Data\Compta.mae" gives "Compta".
            Return IO.Path.GetFileNameWithoutExtension(SageFileName)
        End Function

        Public Shared Function IsSageSQLDatabase(ByVal SageFileName As String) As Boolean
            If File.Exists(SageFileName) Then
                Dim mae As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(SageFileName)
                If mae IsNot Nothing AndAlso mae.Length < 2048 Then ' Pour lire un fichier .mae d'une demo < 2Ko
                    If GetMSSQLServerInstanceName(SageFileName) <> "" Then
                        Return True
                    End If
                End If
            End If

            Return False
        End Function

        Public Shared Function IsGCMFile(ByRef SageFileName As String) As Boolean
            Return (IO.Path.GetExtension(SageFileName).ToLower = ".gcm")
        End Function

        Public Shared Function IsMAEFile(ByRef SageFileName As String) As Boolean
            Return (IO.Path.GetExtension(SageFileName).ToLower = ".mae")
        End Function

    End Class
End Namespace
