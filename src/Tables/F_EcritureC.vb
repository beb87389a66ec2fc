' Wraps an Objets100cLib entry object and exposes its journal as an F_Journaux wrapper that is
' built on the first read of JO_Num and then kept.
Imports System.ComponentModel

Namespace Tables

    <TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class F_EcritureC

        Private _IBOEcriture As Objets100cLib.IBOEcriture3
        Private _JO_Num As F_Journaux = Nothing

        Public Sub New(ByVal IBOEcriture As Objets100cLib.IBOEcriture3)
            _IBOEcriture = IBOEcriture
        End Sub


        <DisplayName("Journal")>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        Public ReadOnly Property JO_Num() As F_Journaux
            Get
                ' Journal itself is not tested, so a wrapper is made around whatever it returns;
                ' with no entry object the cache is still Nothing.
                If (Not _IBOEcriture Is Nothing) Then
                    If (_JO_Num Is Nothing) Then
                        _JO_Num = New F_Journaux(_IBOEcriture.Journal)
                    End If
                End If
                Return _JO_Num
            End Get
        End Property

    End Class
End Namespace
