' Wraps an IBOModeleReglement payment model so its title can be shown as a labelled read-only
' property.
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects
Imports System.ComponentModel
Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports Objets100cLib

Namespace Tables
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class F_ModelR

    Sub New(IBOModeleReglement As Objets100cLib.IBOModeleReglement)
        _IBOModeleReglement = IBOModeleReglement
    End Sub
    Dim _IBOModeleReglement As Objets100cLib.IBOModeleReglement

    <DisplayName("Intitulé")>
    Public ReadOnly Property MR_Intitule As String
        Get
            ' A Nothing model gives an empty title rather than an error.
            If _IBOModeleReglement IsNot Nothing Then
                Return _IBOModeleReglement.Intitule
            Else
                Return ""
            End If

        End Get
    End Property
End Class
End Namespace
