' Shows a currency, held as an IBPDevise2, as read-only labelled properties for display. Each
' getter returns "", False or 0 when no currency object was given. Quotation modes become French
' labels, and an old-rate limit date of 1900 or earlier is reported as empty. The quotation
' currency and the old quotation currency are each wrapped in another P_Devise, built on first
' access and cached in its own field, so nested currencies open one level at a time. Unlike the
' cached parameter wrappers, instances are made directly with New and no shared cache is kept.
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects
Imports System.ComponentModel
Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports Objets100cLib

Namespace Tables
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class P_Devise

    Sub New(IBPDevise As Objets100cLib.IBPDevise2)
        _IBPDevise = IBPDevise
    End Sub
    Dim _IBPDevise As Objets100cLib.IBPDevise2
    Dim _P_DeviseCotation As P_Devise = Nothing
    Dim _P_DeviseAncienneCotation As P_Devise = Nothing

    <DisplayName("Intitulé")>
    Public ReadOnly Property D_Intitule As String
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_Intitule
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Format")>
    Public ReadOnly Property D_Format As String
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_Format
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Cours")>
    Public ReadOnly Property D_Cours As Double
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_Cours
            Else
                ' Nothing converts to 0 for Double, so missing rates read as 0; the same holds for
                ' every Double getter below.
                Return Nothing
            End If
        End Get
    End Property
    <DisplayName("Cours période")>
    Public ReadOnly Property D_CoursP As Double
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_CoursP
            Else
                Return Nothing
            End If
        End Get
    End Property
    <DisplayName("Unité")>
    Public ReadOnly Property D_Monnaie As String
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_Monnaie
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Sous unité")>
    Public ReadOnly Property D_SousMonnaie As String
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_SousMonnaie
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Code ISO")>
    Public ReadOnly Property D_CodeISO As String
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_CodeISO
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Sigle")>
    Public ReadOnly Property D_Sigle As String
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_Sigle
            Else
                Return ""
            End If
        End Get
    End Property
    <DisplayName("Cotation")>
    Public ReadOnly Property D_Mode As String
        Get
            If _IBPDevise IsNot Nothing Then
                ' Only the certain and uncertain modes have labels; other values give "".
                Select Case _IBPDevise.D_Mode
                    Case DeviseMode.DeviseModeCertain : Return "Certain"
                    Case DeviseMode.DeviseModeIncertain : Return "Incertain"
                    Case Else : Return ""
                End Select
            Else
                Return ""
            End If
        End Get
    End Property

    <DisplayName("Devise de cotation")>
    Public ReadOnly Property N_DeviseCot As P_Devise
        Get
            If _IBPDevise IsNot Nothing Then
                ' Built on first access even when DeviseCot is Nothing. In that case the nested
                ' wrapper returns empty values rather than the property returning Nothing. Later
                ' reads reuse the same wrapper.
                If _P_DeviseCotation Is Nothing Then _P_DeviseCotation = New P_Devise(_IBPDevise.DeviseCot)
                Return _P_DeviseCotation
            Else
                Return Nothing
            End If
        End Get
    End Property

    <DisplayName("Cours de clôture")>
    Public ReadOnly Property D_CoursClot As Double
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_CoursClot
            Else
                Return Nothing
            End If
        End Get
    End Property

    <DisplayName("Ancienne cotation date limite")>
    Public ReadOnly Property D_AncDate As Date
        Get
            If _IBPDevise IsNot Nothing Then
                ' Years up to 1900 count as unset: 1900-12-31 gives Nothing, which for Date is
                ' 01/01/0001, while 1901-01-01 passes through.
                If _IBPDevise.D_AncDate.Year > 1900 Then Return _IBPDevise.D_AncDate
            End If
            Return Nothing
        End Get
    End Property
    <DisplayName("Ancienne cotation cours")>
    Public ReadOnly Property D_AncCours As Double
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_AncCours
            Else
                Return Nothing
            End If
        End Get
    End Property
    <DisplayName("Ancienne cotation")>
    Public ReadOnly Property D_AncMode As String
        Get
            If _IBPDevise IsNot Nothing Then
                ' Same mapping as D_Mode, applied to the old quotation mode.
                Select Case _IBPDevise.D_AncMode
                    Case DeviseMode.DeviseModeCertain : Return "Certain"
                    Case DeviseMode.DeviseModeIncertain : Return "Incertain"
                    Case Else : Return ""
                End Select
            Else
                Return ""
            End If
        End Get
    End Property

    <DisplayName("Ancienne cotation devise")>
    Public ReadOnly Property N_DeviseAncCot As P_Devise
        Get
            If _IBPDevise IsNot Nothing Then
                ' Cached separately from the quotation currency, so the two nested wrappers never
                ' overwrite each other. Like N_DeviseCot, it is created even when DeviseAncCot is
                ' Nothing.
                If _P_DeviseAncienneCotation Is Nothing Then _P_DeviseAncienneCotation = New P_Devise(_IBPDevise.DeviseAncCot)
                Return _P_DeviseAncienneCotation
            Else
                Return Nothing
            End If
        End Get
    End Property

    <DisplayName("Code remise")>
    Public ReadOnly Property D_CodeRemise As Double
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_CodeRemise
            Else
                Return Nothing
            End If
        End Get
    End Property
    <DisplayName("Zone Euro")>
    Public ReadOnly Property D_Euro As Boolean
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_Euro
            Else
                ' Nothing converts to False for Boolean, so a missing currency reads as outside
                ' the euro zone.
                Return Nothing
            End If
        End Get
    End Property
    <DisplayName("Code ISO numérique")>
    Public ReadOnly Property D_CodeISONum As String
        Get
            If _IBPDevise IsNot Nothing Then
                Return _IBPDevise.D_CodeISONum
            Else
                Return ""
            End If
        End Get
    End Property

End Class
End Namespace
