' Wraps an IFraisElem2 fee element as read-only text properties with display names, returning
' empty strings when no element was supplied.
Imports DM = FenvaRio.Sage.ObjetsMetiers.DataModel
Imports SOM = FenvaRio.Sage.ObjetsMetiers.OMServices

Namespace OMObjects
	Public Class FraisElem
		Private _IFraisElem As Objets100cLib.IFraisElem2

#Region "Constructeurs"
		Public Sub New(ByVal IFraisElem As Objets100cLib.IFraisElem2)
			_IFraisElem = IFraisElem
		End Sub
#End Region

		<ComponentModel.DisplayName("Denomination")>
		Public ReadOnly Property FR_Denomination() As String
			Get
				Return If(_IFraisElem IsNot Nothing, _IFraisElem.FR_Denomination, "")
			End Get
		End Property
		<ComponentModel.DisplayName("Remise")>
		Public ReadOnly Property Remise() As String
			Get
				' Remise is rendered with ToString, so the grid shows it as text rather than as
				' its own type.
				Return If(_IFraisElem IsNot Nothing, _IFraisElem.Remise.ToString, "")
			End Get
		End Property
	End Class
End Namespace
