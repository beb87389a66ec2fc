' Wraps a document line location object from Objets100cLib and exposes its location and quantities
' as read-only properties with French display names for a property grid. The location wrapper is
' built on first read and kept for later reads. Every getter tolerates a missing line object,
' returning Nothing or 0 instead of failing.
Imports System.ComponentModel

Namespace Tables

    <TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class F_DocLigneEmpl

        ''' <summary>
        ''' Line object given to the constructor; it may be Nothing, so each getter tests it before
        ''' reading through it.
        ''' </summary>
        Private _IBODocumentLigneEmplacement As Objets100cLib.IBODocumentLigneEmplacement
        ''' <summary>
        ''' Cache for DP_Code; once filled, it is not rebuilt if the line's Emplacement later
        ''' changes.
        ''' </summary>
        Private _F_DepotEmpl As F_DepotEmpl = Nothing

        Public Sub New(ByVal IBODocumentLigneEmplacement As Objets100cLib.IBODocumentLigneEmplacement)
            _IBODocumentLigneEmplacement = IBODocumentLigneEmplacement
        End Sub

        <DisplayName("Emplacement")>
        Public ReadOnly Property DP_Code() As F_DepotEmpl
            Get
                ' Returns Nothing when no line object is held or the line has no location. A
                ' wrapper is built only once a location exists.
                If (Not _IBODocumentLigneEmplacement Is Nothing AndAlso Not _IBODocumentLigneEmplacement.Emplacement Is Nothing) Then
                    If (_F_DepotEmpl Is Nothing) Then
                        _F_DepotEmpl = New F_DepotEmpl(_IBODocumentLigneEmplacement.Emplacement)
                    End If
                    Return _F_DepotEmpl
                Else
                    Return Nothing
                End If
            End Get
        End Property

        <DisplayName("Quantité sur l'emplacement")>
        Public ReadOnly Property DL_Qte() As Double
            Get
                ' With no line object, a quantity reads as 0, so callers cannot tell it apart from
                ' a real zero.
                If (Not _IBODocumentLigneEmplacement Is Nothing) Then
                    Return _IBODocumentLigneEmplacement.DL_Qte
                Else
                    Return 0
                End If
            End Get
        End Property

        <DisplayName("Quantité à controler")>
        Public ReadOnly Property DL_QteAControler() As Double
            Get
                If (Not _IBODocumentLigneEmplacement Is Nothing) Then
                    Return _IBODocumentLigneEmplacement.DL_QteAControler
                Else
                    Return 0
                End If
            End Get
        End Property

    End Class
End Namespace
