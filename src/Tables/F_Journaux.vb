' Holds the Objets100cLib journal object passed to the constructor; the class exposes no members
' over it.
Imports System.ComponentModel

Namespace Tables

    <TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class F_Journaux

        Private _IBOJournal As Objets100cLib.IBOJournal3

        Public Sub New(ByVal IBOJournal As Objets100cLib.IBOJournal3)
            _IBOJournal = IBOJournal
        End Sub

    End Class
End Namespace
