' Holds one stock lot or serial-number record and exposes its fields as read/write properties
' labelled for property-grid display. It can be built either from a DataRow of lot columns or from
' an IBOArticleDepotLot object. Both constructors copy values into private backing fields, then
' set any manufacturing or expiry date before 1970 to Nothing. Free-information values are wrapped
' in an InfoLibres object and exposed read-only. Neither constructor fills the depot reference, so
' only its setter can.
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects
Imports System.ComponentModel
Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports System.Data
Imports Objets100cLib

Namespace Tables
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class F_LotSerie
    ''' <summary>
    ''' A Nothing Row leaves every field at its initial value, so InformationsLibres is Nothing as
    ''' well. The InfoLibres list is handed to the InfoLibres wrapper as it stands.
    ''' </summary>
    Sub New(Row As DataRow, InfoLibres As List(Of String))
        If Row IsNot Nothing Then
            _InfoLibres = New InfoLibres(InfoLibres)
            LS_NoSerie = Data.DataRowString(Row, "LS_NoSerie", "")
            LS_Fabrication = Data.DataRowDate(Row, "LS_Fabrication")
            LS_Peremption = Data.DataRowDate(Row, "LS_Peremption")
            LS_Qte = Data.DataRowDouble(Row, "LS_Qte", 0)
            LS_QteRestant = Data.DataRowDouble(Row, "LS_QteRestant", 0)
            LS_QteRes = Data.DataRowDouble(Row, "LS_QteRes", 0)
            ' The lot counts as exhausted only when the column holds exactly 1; 0, any other
            ' number or the default 0 gives False.
            LS_LotEpuise = Data.DataRowInt(Row, "LS_LotEpuise", 0) = 1
            LS_Complement = Data.DataRowString(Row, "LS_Complement", "")

            ' Dates before 1970 count as empty: a stored 1900-01-01 has Year 1900, so the property
            ' becomes Nothing, which for Date is 01/01/0001. These checks must run after the reads
            ' above, because they test the values those reads set.
            If LS_Fabrication.Year < 1970 Then LS_Fabrication = Nothing
            If LS_Peremption.Year < 1970 Then LS_Peremption = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Copies from the business object; LS_Qte and LS_QteRestant are not taken from it and stay at
    ''' 0.
    ''' </summary>
    Sub New(ArticleDepotLot As IBOArticleDepotLot)
        If ArticleDepotLot IsNot Nothing Then
            _InfoLibres = New InfoLibres(ArticleDepotLot.InfoLibre)
            LS_NoSerie = ArticleDepotLot.NoSerie
            LS_Complement = ArticleDepotLot.Complement
            LS_Fabrication = ArticleDepotLot.DateFabrication
            LS_Peremption = ArticleDepotLot.DatePeremption
            LS_LotEpuise = ArticleDepotLot.IsEpuised
            LS_QteRes = ArticleDepotLot.QteReserved
            ' Uses the same 1970 cutoff as the DataRow constructor, so both sources report empty
            ' dates the same way.
            If LS_Fabrication.Year < 1970 Then LS_Fabrication = Nothing
            If LS_Peremption.Year < 1970 Then LS_Peremption = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Stays Nothing unless a constructor receives a non-Nothing source.
    ''' </summary>
    Dim _InfoLibres As InfoLibres = Nothing
    ''' <summary>
    ''' Left Nothing by both constructors; only the DE_No setter fills it.
    ''' </summary>
    Dim _DE_No As F_Depot
    Dim _LS_NoSerie As String = ""
    Dim _LS_Peremption As Date = Nothing
    Dim _LS_Fabrication As Date = Nothing
    Dim _LS_Qte As Double = 0
    Dim _LS_QteRestant As Double = 0
    Dim _LS_QteRes As Double = 0
    Dim _LS_LotEpuise As Boolean = False
    Dim _LS_Complement As String = ""

    <DisplayName("Dépôt")>
    Public Property DE_No As F_Depot
        Get
            Return _DE_No
        End Get
        Set(value As F_Depot)
            _DE_No = value
        End Set
    End Property


    <DisplayName("Numéro de série/lot")>
    Public Property LS_NoSerie As String
        Get
            Return _LS_NoSerie
        End Get
        Set(value As String)
            _LS_NoSerie = value
        End Set
    End Property
    <DisplayName("Date de péremption")>
    Public Property LS_Peremption As Date
        Get
            Return _LS_Peremption
        End Get
        Set(value As Date)
            _LS_Peremption = value
        End Set
    End Property
    <DisplayName("Date de fabrication")>
    Public Property LS_Fabrication As Date
        Get
            Return _LS_Fabrication
        End Get
        Set(value As Date)
            _LS_Fabrication = value
        End Set
    End Property
    <DisplayName("Quantité")>
    Public Property LS_Qte As Double
        Get
            Return _LS_Qte
        End Get
        Set(value As Double)
            _LS_Qte = value
        End Set
    End Property
    <DisplayName("Quantité restante")>
    Public Property LS_QteRestant As Double
        Get
            Return _LS_QteRestant
        End Get
        Set(value As Double)
            _LS_QteRestant = value
        End Set
    End Property
    <DisplayName("Quantité réservée")>
    Public Property LS_QteRes As Double
        Get
            Return _LS_QteRes
        End Get
        Set(value As Double)
            _LS_QteRes = value
        End Set
    End Property
    <DisplayName("Lot épuisé")>
    Public Property LS_LotEpuise As Boolean
        Get
            Return _LS_LotEpuise
        End Get
        Set(value As Boolean)
            _LS_LotEpuise = value
        End Set
    End Property
    <DisplayName("Complément")>
    Public Property LS_Complement As String
        Get
            Return _LS_Complement
        End Get
        Set(value As String)
            _LS_Complement = value
        End Set
    End Property
    ''' <summary>
    ''' ExpandableObjectConverter lets the grid open the free-information object as nested rows. The
    ''' property is read-only, so only a constructor can fill it.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter)), DisplayName("Informations libres")>
    Public ReadOnly Property InformationsLibres As InfoLibres
        Get
            Return _InfoLibres
        End Get
    End Property
End Class
End Namespace
