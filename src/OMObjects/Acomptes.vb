' Wraps the down-payment collection of a sales or purchase document and exposes at most its first
' ten entries as the fixed properties Acompte01 to Acompte10. Either constructor stores the
' document's down-payment list once. Each property builds a DocumentAcompte wrapper for its
' position on first read and caches it in its own field, so the list is only touched when a slot
' is asked for. The DisplayName and ExpandableObjectConverter attributes let a property grid show
' each slot as a labelled node that can be expanded. Entries past the tenth are not reachable
' through this class.
Imports Objets100cLib

Namespace OMObjects
    Public Class Acomptes
        ''' <summary>
        ''' Stays Nothing when the constructor receives Nothing. Every getter then returns Nothing.
        ''' </summary>
        Private _Acomptes As Objets100cLib.IBICollection = Nothing

        ''' <summary>
        ''' One cache field per slot. Nothing here means either that the slot has not been read yet
        ''' or that the list was too short when it was last read, so a getter cannot tell these two
        ''' cases apart.
        ''' </summary>
        Private _Acompte01 As OMObjects.DocumentAcompte = Nothing
        Private _Acompte02 As OMObjects.DocumentAcompte = Nothing
        Private _Acompte03 As OMObjects.DocumentAcompte = Nothing
        Private _Acompte04 As OMObjects.DocumentAcompte = Nothing
        Private _Acompte05 As OMObjects.DocumentAcompte = Nothing
        Private _Acompte06 As OMObjects.DocumentAcompte = Nothing
        Private _Acompte07 As OMObjects.DocumentAcompte = Nothing
        Private _Acompte08 As OMObjects.DocumentAcompte = Nothing
        Private _Acompte09 As OMObjects.DocumentAcompte = Nothing
        Private _Acompte10 As OMObjects.DocumentAcompte = Nothing

        ''' <summary>
        ''' Reads FactoryDocumentAcompte.List once, at construction. Nothing is fetched from the
        ''' sales document after this, and no slot is built here.
        ''' </summary>
        Public Sub New(ByVal IBODocumentVente As IBODocumentVente3)
            If Not (IBODocumentVente Is Nothing) Then
                _Acomptes = IBODocumentVente.FactoryDocumentAcompte.List
            End If
        End Sub

        ''' <summary>
        ''' Behaves the same as the sales overload for a purchase document. These two constructors
        ''' are the only places that assign _Acomptes.
        ''' </summary>
        Public Sub New(ByVal IBODocumentAchat As IBODocumentAchat3)
            If Not (IBODocumentAchat Is Nothing) Then
                _Acomptes = IBODocumentAchat.FactoryDocumentAcompte.List
            End If
        End Sub

        ''' <summary>
        ''' DisplayName sets the label shown in a property grid. ExpandableObjectConverter lets the
        ''' grid open the returned DocumentAcompte and list its own properties.
        ''' </summary>
        <System.ComponentModel.DisplayName("Acompte 01")> _
        <System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> Public ReadOnly Property Acompte01() As OMObjects.DocumentAcompte
            Get
                ' Lazy build: the wrapper is created only on the first read that finds the slot
                ' empty. After a failed read the field stays Nothing, so the next read checks the
                ' list again.
                If _Acompte01 Is Nothing Then
                    ' The collection is indexed from 1, so slot n needs Count >= n. For example,
                    ' with Count = 3, Acompte01 to Acompte03 return wrappers and Acompte04 to
                    ' Acompte10 return Nothing.
                    If _Acomptes IsNot Nothing AndAlso _Acomptes.Count >= 1 Then
                        ' DirectCast throws InvalidCastException if the item does not implement
                        ' IBODocumentAcompte3. The exception escapes the getter and the slot stays
                        ' Nothing.
                        _Acompte01 = New OMObjects.DocumentAcompte(DirectCast(_Acomptes.Item(1), Objets100cLib.IBODocumentAcompte3))
                    End If
                End If
                ' Returns the cached wrapper on every later read, even if the underlying list has
                ' changed since it was built.
                Return _Acompte01
            End Get
        End Property

        <System.ComponentModel.DisplayName("Acompte 02")> _
        <System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> Public ReadOnly Property Acompte02() As OMObjects.DocumentAcompte
            Get
                If _Acompte02 Is Nothing Then
                    If _Acomptes IsNot Nothing AndAlso _Acomptes.Count >= 2 Then
                        _Acompte02 = New OMObjects.DocumentAcompte(DirectCast(_Acomptes.Item(2), Objets100cLib.IBODocumentAcompte3))
                    End If
                End If
                Return _Acompte02
            End Get
        End Property

        <System.ComponentModel.DisplayName("Acompte 03")> _
        <System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> Public ReadOnly Property Acompte03() As OMObjects.DocumentAcompte
            Get
                If _Acompte03 Is Nothing Then
                    If _Acomptes IsNot Nothing AndAlso _Acomptes.Count >= 3 Then
                        _Acompte03 = New OMObjects.DocumentAcompte(DirectCast(_Acomptes.Item(3), Objets100cLib.IBODocumentAcompte3))
                    End If
                End If
                Return _Acompte03
            End Get
        End Property

        <System.ComponentModel.DisplayName("Acompte 04")> _
        <System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> Public ReadOnly Property Acompte04() As OMObjects.DocumentAcompte
            Get
                If _Acompte04 Is Nothing Then
                    If _Acomptes IsNot Nothing AndAlso _Acomptes.Count >= 4 Then
                        ' Same pattern as Acompte01, with both the guard and the item index set to
                        ' 4. A change to one slot's number must be made in both places.
                        _Acompte04 = New OMObjects.DocumentAcompte(DirectCast(_Acomptes.Item(4), Objets100cLib.IBODocumentAcompte3))
                    End If
                End If
                Return _Acompte04
            End Get
        End Property

        <System.ComponentModel.DisplayName("Acompte 05")> _
        <System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> Public ReadOnly Property Acompte05() As OMObjects.DocumentAcompte
            Get
                If _Acompte05 Is Nothing Then
                    If _Acomptes IsNot Nothing AndAlso _Acomptes.Count >= 5 Then
                        _Acompte05 = New OMObjects.DocumentAcompte(DirectCast(_Acomptes.Item(5), Objets100cLib.IBODocumentAcompte3))
                    End If
                End If
                Return _Acompte05
            End Get
        End Property

        <System.ComponentModel.DisplayName("Acompte 06")> _
        <System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> Public ReadOnly Property Acompte06() As OMObjects.DocumentAcompte
            Get
                If _Acompte06 Is Nothing Then
                    If _Acomptes IsNot Nothing AndAlso _Acomptes.Count >= 6 Then
                        ' The index 6 must match the guard above it, or Item is asked for a
                        ' position the Count check did not cover.
                        _Acompte06 = New OMObjects.DocumentAcompte(DirectCast(_Acomptes.Item(6), Objets100cLib.IBODocumentAcompte3))
                    End If
                End If
                Return _Acompte06
            End Get
        End Property

        <System.ComponentModel.DisplayName("Acompte 07")> _
        <System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> Public ReadOnly Property Acompte07() As OMObjects.DocumentAcompte
            Get
                If _Acompte07 Is Nothing Then
                    If _Acomptes IsNot Nothing AndAlso _Acomptes.Count >= 7 Then
                        _Acompte07 = New OMObjects.DocumentAcompte(DirectCast(_Acomptes.Item(7), Objets100cLib.IBODocumentAcompte3))
                    End If
                End If
                Return _Acompte07
            End Get
        End Property

        <System.ComponentModel.DisplayName("Acompte 08")> _
        <System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> Public ReadOnly Property Acompte08() As OMObjects.DocumentAcompte
            Get
                If _Acompte08 Is Nothing Then
                    If _Acomptes IsNot Nothing AndAlso _Acomptes.Count >= 8 Then
                        ' Slot 8 follows the same lazy, cached build as the other slots.
                        _Acompte08 = New OMObjects.DocumentAcompte(DirectCast(_Acomptes.Item(8), Objets100cLib.IBODocumentAcompte3))
                    End If
                End If
                Return _Acompte08
            End Get
        End Property

        <System.ComponentModel.DisplayName("Acompte 09")> _
        <System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> Public ReadOnly Property Acompte09() As OMObjects.DocumentAcompte
            Get
                If _Acompte09 Is Nothing Then
                    If _Acomptes IsNot Nothing AndAlso _Acomptes.Count >= 9 Then
                        _Acompte09 = New OMObjects.DocumentAcompte(DirectCast(_Acomptes.Item(9), Objets100cLib.IBODocumentAcompte3))
                    End If
                End If
                Return _Acompte09
            End Get
        End Property

        <System.ComponentModel.DisplayName("Acompte 10")> _
        <System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> Public ReadOnly Property Acompte10() As OMObjects.DocumentAcompte
            Get
                If _Acompte10 Is Nothing Then
                    ' The tenth and last slot, read only when there are at least ten down
                    ' payments.
                    If _Acomptes IsNot Nothing AndAlso _Acomptes.Count >= 10 Then
                        ' Once this wrapper is built, Acompte10 keeps returning it. Position 10 is
                        ' the highest index this class ever reads.
                        _Acompte10 = New OMObjects.DocumentAcompte(DirectCast(_Acomptes.Item(10), Objets100cLib.IBODocumentAcompte3))
                    End If
                End If
                Return _Acompte10
            End Get
        End Property
    End Class
End Namespace
