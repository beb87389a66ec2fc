' Exposes up to the first ten due-date lines of a sales or purchase document as separate
' expandable properties, so a property grid can unfold each one. Either constructor fetches the
' document's FactoryDocumentEcheance.List once and keeps it. Each EcheanceNN property then wraps
' item NN of that collection in a DocumentEcheance on first read and caches it. Properties for
' positions past the collection's Count return Nothing, and lines beyond the tenth have no
' property at all.
Namespace OMObjects
	<ComponentModel.TypeConverter(GetType(SerializableExpandableObjectConverter))>
	Public Class Echeances

		''' <summary>
		''' Collection read from the document; it stays Nothing when the constructor gets no
		''' document, which makes every EcheanceNN property return Nothing.
		''' </summary>
		Private _Echeances As Objets100cLib.IBICollection = Nothing
		''' <summary>
		''' One cache slot per exposed position. A slot stays Nothing until a read finds enough
		''' items, and its condition is evaluated again on every read until then; once filled, the
		''' stored wrapper is always returned.
		''' </summary>
		Private _Echeance01 As DocumentEcheance = Nothing
		Private _Echeance02 As DocumentEcheance = Nothing
		Private _Echeance03 As DocumentEcheance = Nothing
		Private _Echeance04 As DocumentEcheance = Nothing
		Private _Echeance05 As DocumentEcheance = Nothing
		Private _Echeance06 As DocumentEcheance = Nothing
		Private _Echeance07 As DocumentEcheance = Nothing
		Private _Echeance08 As DocumentEcheance = Nothing
		Private _Echeance09 As DocumentEcheance = Nothing
		Private _Echeance10 As DocumentEcheance = Nothing

#Region "Constructeurs"
		''' <summary>
		''' The two constructors differ only in the document interface; both take the due-date list
		''' from the document's factory and leave it unset for a null argument.
		''' </summary>
		Public Sub New(ByVal IBODocumentVente As Objets100cLib.IBODocumentVente3)
			If IBODocumentVente IsNot Nothing Then _Echeances = IBODocumentVente.FactoryDocumentEcheance.List
		End Sub
		Public Sub New(ByVal IBODocumentAchat As Objets100cLib.IBODocumentAchat3)
			If IBODocumentAchat IsNot Nothing Then _Echeances = IBODocumentAchat.FactoryDocumentEcheance.List
		End Sub
#End Region

		''' <summary>
		''' ExpandableObjectConverter lets a property grid unfold the DocumentEcheance's own
		''' properties under this entry; every EcheanceNN property carries the same pair of
		''' attributes.
		''' </summary>
		<ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter))>
		<ComponentModel.DisplayName("Echéance 01")>
		Public ReadOnly Property Echeance01() As DocumentEcheance
			Get
				' Items are addressed from 1: Echeance01 reads Item(1) once Count is at least 1.
				' With three lines, Echeance01 to Echeance03 return wrappers and Echeance04 onward
				' return Nothing.
				If _Echeance01 Is Nothing AndAlso _Echeances IsNot Nothing AndAlso _Echeances.Count >= 1 Then _Echeance01 = New DocumentEcheance(_Echeances.Item(1))
				Return _Echeance01
			End Get
		End Property

		<ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter))>
		<ComponentModel.DisplayName("Echéance 02")>
		Public ReadOnly Property Echeance02() As DocumentEcheance
			Get
				If _Echeance02 Is Nothing AndAlso _Echeances IsNot Nothing AndAlso _Echeances.Count >= 2 Then _Echeance02 = New DocumentEcheance(_Echeances.Item(2))
				Return _Echeance02
			End Get
		End Property

		<ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter))>
		<ComponentModel.DisplayName("Echéance 03")>
		Public ReadOnly Property Echeance03() As DocumentEcheance
			Get
				If _Echeance03 Is Nothing AndAlso _Echeances IsNot Nothing AndAlso _Echeances.Count >= 3 Then _Echeance03 = New DocumentEcheance(_Echeances.Item(3))
				Return _Echeance03
			End Get
		End Property

		<ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter))>
		<ComponentModel.DisplayName("Echéance 04")>
		Public ReadOnly Property Echeance04() As DocumentEcheance
			Get
				If _Echeance04 Is Nothing AndAlso _Echeances IsNot Nothing AndAlso _Echeances.Count >= 4 Then _Echeance04 = New DocumentEcheance(_Echeances.Item(4))
				Return _Echeance04
			End Get
		End Property

		<ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter))>
		<ComponentModel.DisplayName("Echéance 05")>
		Public ReadOnly Property Echeance05() As DocumentEcheance
			Get
				If _Echeance05 Is Nothing AndAlso _Echeances IsNot Nothing AndAlso _Echeances.Count >= 5 Then _Echeance05 = New DocumentEcheance(_Echeances.Item(5))
				Return _Echeance05
			End Get
		End Property

		<ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter))>
		<ComponentModel.DisplayName("Echéance 06")>
		Public ReadOnly Property Echeance06() As DocumentEcheance
			Get
				If _Echeance06 Is Nothing AndAlso _Echeances IsNot Nothing AndAlso _Echeances.Count >= 6 Then _Echeance06 = New DocumentEcheance(_Echeances.Item(6))
				Return _Echeance06
			End Get
		End Property

		<ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter))>
		<ComponentModel.DisplayName("Echéance 07")>
		Public ReadOnly Property Echeance07() As DocumentEcheance
			Get
				If _Echeance07 Is Nothing AndAlso _Echeances IsNot Nothing AndAlso _Echeances.Count >= 7 Then _Echeance07 = New DocumentEcheance(_Echeances.Item(7))
				Return _Echeance07
			End Get
		End Property

		<ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter))>
		<ComponentModel.DisplayName("Echéance 08")>
		Public ReadOnly Property Echeance08() As DocumentEcheance
			Get
				If _Echeance08 Is Nothing AndAlso _Echeances IsNot Nothing AndAlso _Echeances.Count >= 8 Then _Echeance08 = New DocumentEcheance(_Echeances.Item(8))
				Return _Echeance08
			End Get
		End Property

		<ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter))>
		<ComponentModel.DisplayName("Echéance 09")>
		Public ReadOnly Property Echeance09() As DocumentEcheance
			Get
				If _Echeance09 Is Nothing AndAlso _Echeances IsNot Nothing AndAlso _Echeances.Count >= 9 Then _Echeance09 = New DocumentEcheance(_Echeances.Item(9))
				Return _Echeance09
			End Get
		End Property

		<ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter))>
		<ComponentModel.DisplayName("Echéance 10")>
		Public ReadOnly Property Echeance10() As DocumentEcheance
			Get
				' Last exposed position; a document with eleven or more lines still shows only ten
				' entries here.
				If _Echeance10 Is Nothing AndAlso _Echeances IsNot Nothing AndAlso _Echeances.Count >= 10 Then _Echeance10 = New DocumentEcheance(_Echeances.Item(10))
				Return _Echeance10
			End Get
		End Property

	End Class
End Namespace
