Imports DM = FenvaRio.Sage.ObjetsMetiers.DataModel
Imports SOM = FenvaRio.Sage.ObjetsMetiers.OMServices

Namespace OMObjects
	''' <summary>
	''' Up to 64 free information values, taken either from a business-object value collection or
	''' from a plain string list. Each constructor sets only one source, so the other stays Nothing.
	''' </summary>
	Public Class InfoLibres

		''' <summary>
		''' Set only by the second constructor and read again on every property get. Nothing is
		''' cached, so a change made to the collection after construction shows up on the next read.
		''' </summary>
		Private _IBIValues As Objets100cLib.IBIValues
		''' <summary>
		''' Set only by the first constructor. The field holds the caller's list reference, not a
		''' copy, so items the caller later adds or replaces are seen by later property reads.
		''' Positions here are 0-based, unlike the property numbers.
		''' </summary>
		Private _infoLibres As List(Of String)

#Region "Constructeurs"
		''' <summary>
		''' Attaching a list leaves _IBIValues at Nothing, so ValeurInformationLibres skips its
		''' first branch and reads from the list. Passing Nothing here leaves both sources empty,
		''' and every property then returns an empty string.
		''' </summary>
		Public Sub New(ByVal InfoLibres As List(Of String))
			_infoLibres = InfoLibres
		End Sub
		''' <summary>
		''' Attaching a value collection leaves _infoLibres at Nothing. If the collection is shorter
		''' than the requested slot, the ElseIf branch finds no list and the Else branch returns an
		''' empty string.
		''' </summary>
		Public Sub New(ByVal IBIValues As Objets100cLib.IBIValues)
			_IBIValues = IBIValues
		End Sub
#End Region

		''' <summary>
		''' Index is 1-based (1 to 64 from the properties). Any out-of-range slot, missing source or
		''' failed read returns an empty string, never an exception.
		''' </summary>
		Private Function ValeurInformationLibres(ByVal Index As Integer) As String
			' Every branch below assigns RVal, so the single Return always has a value to hand
			' back.
			Dim RVal As String
			' The value collection is indexed from 1, so Index is used as it is. The Count check
			' skips slots the record does not have.
			If _IBIValues IsNot Nothing AndAlso _IBIValues.Count >= Index Then
				' The Try also covers the collection's indexer read, not just the CStr conversion.
				' An error from either one ends the same way, as an empty string.
				Try
					' CStr may fail on a value it cannot convert. That failure is turned into an
					' empty string, so the grid still shows the other fields.
					RVal = CStr(_IBIValues(Index))
				Catch ex As Exception
					' The exception is discarded without logging, so the caller cannot tell a
					' failed read apart from a slot that is simply empty.
					RVal = ""
				End Try
			ElseIf _infoLibres IsNot Nothing AndAlso _infoLibres.Count >= Index Then
				' This branch is tested only when the collection branch did not run, meaning no
				' collection is attached or its Count is below Index.
				Try
					' Index - 1 turns the 1-based slot number into the list's 0-based position, so
					' InfoLibre01 reads element 0 and InfoLibre03 reads element 2. A list of 3
					' items passes the Count check for slots 1 to 3 only. Slot 4 fails it (3 >= 4
					' is false) and falls to the Else branch. A Nothing item in the list is
					' returned as Nothing, not converted to an empty string.
					RVal = _infoLibres(Index - 1)
				Catch ex As Exception
					' This is the same fallback as in the collection branch: any failure in the
					' list read yields an empty string.
					RVal = ""
				End Try
			Else
				' Neither source is attached, or Index exceeds both counts.
				RVal = ""
			End If
			' The caller gets an empty string for each missing or failed slot. The one exception
			' is a list item that is itself Nothing, which comes back unchanged.
			Return RVal
		End Function

		''' <summary>
		''' Each InfoLibreNN property passes its own number NN to ValeurInformationLibres.
		''' Renumbering one property changes which stored value it shows.
		''' </summary>
		<ComponentModel.DisplayName("Informations libres 01")>
		Public ReadOnly Property InfoLibre01() As String
			Get
				' DisplayName sets the caption that a property grid or data-bound view shows for
				' this property. The number in the caption and the index passed here must stay
				' equal so the label matches the slot that is read.
				Return ValeurInformationLibres(1)
			End Get
		End Property
		''' <summary>
		''' Example: an object built from a list of 1 item returns that item from InfoLibre01, and
		''' returns an empty string here because 1 &gt;= 2 is false.
		''' </summary>
		<ComponentModel.DisplayName("Informations libres 02")>
		Public ReadOnly Property InfoLibre02() As String
			Get
				Return ValeurInformationLibres(2)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 03")>
		Public ReadOnly Property InfoLibre03() As String
			Get
				Return ValeurInformationLibres(3)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 04")>
		Public ReadOnly Property InfoLibre04() As String
			Get
				Return ValeurInformationLibres(4)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 05")>
		Public ReadOnly Property InfoLibre05() As String
			Get
				Return ValeurInformationLibres(5)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 06")>
		Public ReadOnly Property InfoLibre06() As String
			Get
				Return ValeurInformationLibres(6)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 07")>
		Public ReadOnly Property InfoLibre07() As String
			Get
				Return ValeurInformationLibres(7)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 08")>
		Public ReadOnly Property InfoLibre08() As String
			Get
				Return ValeurInformationLibres(8)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 09")>
		Public ReadOnly Property InfoLibre09() As String
			Get
				Return ValeurInformationLibres(9)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 10")>
		Public ReadOnly Property InfoLibre10() As String
			Get
				' Slot 10 maps to collection item 10 or to list element 9, depending on which
				' constructor built the object.
				Return ValeurInformationLibres(10)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 11")>
		Public ReadOnly Property InfoLibre11() As String
			Get
				Return ValeurInformationLibres(11)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 12")>
		Public ReadOnly Property InfoLibre12() As String
			Get
				Return ValeurInformationLibres(12)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 13")>
		Public ReadOnly Property InfoLibre13() As String
			Get
				Return ValeurInformationLibres(13)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 14")>
		Public ReadOnly Property InfoLibre14() As String
			Get
				Return ValeurInformationLibres(14)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 15")>
		Public ReadOnly Property InfoLibre15() As String
			Get
				Return ValeurInformationLibres(15)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 16")>
		Public ReadOnly Property InfoLibre16() As String
			Get
				Return ValeurInformationLibres(16)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 17")>
		Public ReadOnly Property InfoLibre17() As String
			Get
				Return ValeurInformationLibres(17)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 18")>
		Public ReadOnly Property InfoLibre18() As String
			Get
				Return ValeurInformationLibres(18)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 19")>
		Public ReadOnly Property InfoLibre19() As String
			Get
				Return ValeurInformationLibres(19)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 20")>
		Public ReadOnly Property InfoLibre20() As String
			Get
				Return ValeurInformationLibres(20)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 21")>
		Public ReadOnly Property InfoLibre21() As String
			Get
				Return ValeurInformationLibres(21)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 22")>
		Public ReadOnly Property InfoLibre22() As String
			Get
				Return ValeurInformationLibres(22)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 23")>
		Public ReadOnly Property InfoLibre23() As String
			Get
				Return ValeurInformationLibres(23)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 24")>
		Public ReadOnly Property InfoLibre24() As String
			Get
				' With a collection whose Count is 20, this slot fails the Count check (20 >= 24
				' is false) and returns an empty string, while slots 1 to 20 read real values.
				Return ValeurInformationLibres(24)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 25")>
		Public ReadOnly Property InfoLibre25() As String
			Get
				Return ValeurInformationLibres(25)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 26")>
		Public ReadOnly Property InfoLibre26() As String
			Get
				Return ValeurInformationLibres(26)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 27")>
		Public ReadOnly Property InfoLibre27() As String
			Get
				Return ValeurInformationLibres(27)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 28")>
		Public ReadOnly Property InfoLibre28() As String
			Get
				Return ValeurInformationLibres(28)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 29")>
		Public ReadOnly Property InfoLibre29() As String
			Get
				Return ValeurInformationLibres(29)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 30")>
		Public ReadOnly Property InfoLibre30() As String
			Get
				Return ValeurInformationLibres(30)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 31")>
		Public ReadOnly Property InfoLibre31() As String
			Get
				Return ValeurInformationLibres(31)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 32")>
		Public ReadOnly Property InfoLibre32() As String
			Get
				Return ValeurInformationLibres(32)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 33")>
		Public ReadOnly Property InfoLibre33() As String
			Get
				' Each get calls ValeurInformationLibres again, so reading this property twice
				' performs two separate reads of the source. The two results can differ if the
				' source changed in between.
				Return ValeurInformationLibres(33)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 34")>
		Public ReadOnly Property InfoLibre34() As String
			Get
				Return ValeurInformationLibres(34)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 35")>
		Public ReadOnly Property InfoLibre35() As String
			Get
				Return ValeurInformationLibres(35)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 36")>
		Public ReadOnly Property InfoLibre36() As String
			Get
				Return ValeurInformationLibres(36)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 37")>
		Public ReadOnly Property InfoLibre37() As String
			Get
				Return ValeurInformationLibres(37)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 38")>
		Public ReadOnly Property InfoLibre38() As String
			Get
				Return ValeurInformationLibres(38)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 39")>
		Public ReadOnly Property InfoLibre39() As String
			Get
				Return ValeurInformationLibres(39)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 40")>
		Public ReadOnly Property InfoLibre40() As String
			Get
				Return ValeurInformationLibres(40)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 41")>
		Public ReadOnly Property InfoLibre41() As String
			Get
				' No property has a setter and both fields are private. Values can change only
				' through the source object handed to the constructor.
				Return ValeurInformationLibres(41)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 42")>
		Public ReadOnly Property InfoLibre42() As String
			Get
				Return ValeurInformationLibres(42)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 43")>
		Public ReadOnly Property InfoLibre43() As String
			Get
				Return ValeurInformationLibres(43)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 44")>
		Public ReadOnly Property InfoLibre44() As String
			Get
				Return ValeurInformationLibres(44)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 45")>
		Public ReadOnly Property InfoLibre45() As String
			Get
				Return ValeurInformationLibres(45)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 46")>
		Public ReadOnly Property InfoLibre46() As String
			Get
				Return ValeurInformationLibres(46)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 47")>
		Public ReadOnly Property InfoLibre47() As String
			Get
				Return ValeurInformationLibres(47)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 48")>
		Public ReadOnly Property InfoLibre48() As String
			Get
				Return ValeurInformationLibres(48)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 49")>
		Public ReadOnly Property InfoLibre49() As String
			Get
				Return ValeurInformationLibres(49)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 50")>
		Public ReadOnly Property InfoLibre50() As String
			Get
				' Reading slot 50 from a list needs at least 50 items, and element 49 is the one
				' returned.
				Return ValeurInformationLibres(50)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 51")>
		Public ReadOnly Property InfoLibre51() As String
			Get
				Return ValeurInformationLibres(51)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 52")>
		Public ReadOnly Property InfoLibre52() As String
			Get
				Return ValeurInformationLibres(52)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 53")>
		Public ReadOnly Property InfoLibre53() As String
			Get
				Return ValeurInformationLibres(53)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 54")>
		Public ReadOnly Property InfoLibre54() As String
			Get
				Return ValeurInformationLibres(54)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 55")>
		Public ReadOnly Property InfoLibre55() As String
			Get
				Return ValeurInformationLibres(55)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 56")>
		Public ReadOnly Property InfoLibre56() As String
			Get
				Return ValeurInformationLibres(56)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 57")>
		Public ReadOnly Property InfoLibre57() As String
			Get
				Return ValeurInformationLibres(57)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 58")>
		Public ReadOnly Property InfoLibre58() As String
			Get
				Return ValeurInformationLibres(58)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 59")>
		Public ReadOnly Property InfoLibre59() As String
			Get
				Return ValeurInformationLibres(59)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 60")>
		Public ReadOnly Property InfoLibre60() As String
			Get
				Return ValeurInformationLibres(60)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 61")>
		Public ReadOnly Property InfoLibre61() As String
			Get
				' From a list of exactly 64 items, this reads element 60. Every slot up to
				' InfoLibre64 finds a value, because the Count check passes for indexes 1 to 64.
				Return ValeurInformationLibres(61)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 62")>
		Public ReadOnly Property InfoLibre62() As String
			Get
				Return ValeurInformationLibres(62)
			End Get
		End Property
		<ComponentModel.DisplayName("Informations libres 63")>
		Public ReadOnly Property InfoLibre63() As String
			Get
				Return ValeurInformationLibres(63)
			End Get
		End Property
		''' <summary>
		''' ValeurInformationLibres puts no upper bound on Index beyond the source's Count. A new
		''' slot would need only a new property passing its own number, with a DisplayName that
		''' matches.
		''' </summary>
		<ComponentModel.DisplayName("Informations libres 64")>
		Public ReadOnly Property InfoLibre64() As String
			Get
				' 64 is the last slot exposed. Higher indexes in either source are never read.
				Return ValeurInformationLibres(64)
			End Get
		End Property
	End Class
End Namespace
