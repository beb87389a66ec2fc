' Declares COM-imported dual interfaces through which .NET code reads and writes objects held by
' an external COM library, either early-bound through the vtable or late-bound through IDispatch.
' No implementation lives here. Each interface inherits IBIPersistObject and adds typed
' properties. Strings cross the boundary as BSTR, and linked objects cross as COM interface
' pointers. The runtime resolves each interface by its GUID and each member by its DispId, so both
' must match the COM server exactly.
Option Explicit On
Option Strict Off

Imports FenvaRio.Sage.ObjetsMetiers
Imports Objets100cLib
Imports System.Runtime.InteropServices


Namespace Global.Objets100cLib

#Region "Objets métiers de base"

    ''' <summary>
    ''' ComImport means the runtime never implements this interface and only casts a COM object to
    ''' it. The cast runs QueryInterface with the GUID below as the IID, so changing that GUID makes
    ''' every cast fail. The Or'ed flags produce a TypeLibTypeFlags value, and the CType to Short
    ''' picks the attribute constructor that takes a Short.
    ''' </summary>
    <ComVisible(True)>
    <ComImport>
    <TypeLibType(CType((TypeLibTypeFlags.FOleAutomation _
                    Or TypeLibTypeFlags.FDual _
                    Or TypeLibTypeFlags.FDispatchable), Short))>
    <Guid("A5202655-3815-4EC7-BFD1-5D9F6C7DD656")>
    Public Interface IBPDossier2 : Inherits Objets100cLib.IBIPersistObject
        ''' <summary>
        ''' The DispIds need not be contiguous: this interface jumps from 103 to 109. Each number
        ''' must equal the server's dispatch identifier, because late-bound callers invoke members
        ''' by that number, not by name.
        ''' </summary>
        <DispId(101)>
        Property D_RaisonSoc() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(102)>
        Property D_Profession() As <MarshalAs(UnmanagedType.BStr)> String
        ''' <summary>
        ''' Marshalling as Interface passes a COM interface pointer, not a copied structure, so the
        ''' returned object is a live reference owned by the COM server.
        ''' </summary>
        <DispId(103)>
        Property Adresse() As <MarshalAs(UnmanagedType.Interface)> IAdresse
        <DispId(109)>
        Property D_Commentaire() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(110)>
        Property D_Siret() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(111)>
        Property D_Ape() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(112)>
        Property D_Identifiant() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(117)>
        Property D_FormatQtes() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(120)>
        Property D_NumDossier() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(121)>
        Property D_EMail() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(122)>
        Property D_EMailExpert() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(123)>
        Property D_Expert() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(124)>
        Property Telecom() As <MarshalAs(UnmanagedType.Interface)> ITelecom
        ''' <summary>
        ''' Only a getter is declared, so callers can read this value but cannot assign it. The Date
        ''' crosses the boundary as an OLE Automation DATE.
        ''' </summary>
        <DispId(128)>
        ReadOnly Property D_ArchivePeriod() As Date
        <DispId(129)>
        ReadOnly Property D_CloturePeriod() As Date
    End Interface

    ''' <summary>
    ''' Both members are getters only; the interface exposes no way to set the exercise bounds.
    ''' </summary>
    <ComVisible(True)>
    <ComImport>
    <TypeLibType(CType((TypeLibTypeFlags.FOleAutomation _
                    Or TypeLibTypeFlags.FDual _
                    Or TypeLibTypeFlags.FDispatchable), Short))>
    <Guid("9AF841CA-59E6-4EAC-95B7-B9B8F48A3EE7")>
    Public Interface IBPDossierParamCial : Inherits Objets100cLib.IBIPersistObject
        <DispId(107)>
        ReadOnly Property DebutExercice() As Date
        <DispId(108)>
        ReadOnly Property FinExercice() As Date
    End Interface

    <ComVisible(True)>
    <ComImport>
    <TypeLibType(CType((TypeLibTypeFlags.FOleAutomation _
                    Or TypeLibTypeFlags.FDual _
                    Or TypeLibTypeFlags.FDispatchable), Short))>
    <Guid("24446917-6395-47E7-AB91-3AC9EAF0EBCB")>
    Public Interface IBPExpedition3 : Inherits Objets100cLib.IBIPersistObject
        <DispId(101)>
        Property E_Intitule() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(102)>
        Property E_Mode() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(103)>
        Property ArticleFraisExpedition() As <MarshalAs(UnmanagedType.Interface)> IBOArticle3
        ''' <summary>
        ''' The fee type is an enum that travels as its integer value. E_TypeFranco below reuses the
        ''' same enum, so a change to that enum affects both properties.
        ''' </summary>
        <DispId(104)>
        Property E_TypeFrais() As DocumentFraisType
        <DispId(105)>
        Property E_ValFrais() As Double
        ''' <summary>
        ''' Boolean members of a COM interface marshal as VARIANT_BOOL by default, which is why no
        ''' MarshalAs attribute appears here.
        ''' </summary>
        <DispId(106)>
        Property E_TypeFraisTTC() As Boolean
        <DispId(107)>
        Property E_TypeFranco() As DocumentFraisType
        <DispId(108)>
        Property E_ValFranco() As Double
        <DispId(109)>
        Property E_TypeFrancoTTC() As Boolean
    End Interface

    <ComVisible(True)>
    <ComImport>
    <TypeLibType(CType((TypeLibTypeFlags.FOleAutomation _
                    Or TypeLibTypeFlags.FDual _
                    Or TypeLibTypeFlags.FDispatchable), Short))>
    <Guid("A8D210EC-F571-4A8E-A8EA-3321FC63CEA4")>
    Public Interface IBPGamme : Inherits Objets100cLib.IBIPersistObject
        <DispId(101)>
        Property G_Intitule() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(102)>
        Property G_Type() As GammeType
    End Interface

    <ComVisible(True)>
    <ComImport>
    <TypeLibType(CType((TypeLibTypeFlags.FOleAutomation _
                    Or TypeLibTypeFlags.FDual _
                    Or TypeLibTypeFlags.FDispatchable), Short))>
    <Guid("2C9D5C91-300E-43CD-ACAD-804B92F42A66")>
    Public Interface IBPPeriodicite : Inherits Objets100cLib.IBIPersistObject
        <DispId(101)>
        Property P_Intitule() As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

    <ComVisible(True)>
    <ComImport>
    <TypeLibType(CType((TypeLibTypeFlags.FOleAutomation _
                    Or TypeLibTypeFlags.FDual _
                    Or TypeLibTypeFlags.FDispatchable), Short))>
    <Guid("FE278BBF-4234-43EB-A81B-FF0A92107279")>
    Public Interface IBPProduit2 : Inherits Objets100cLib.IBIPersistObject
        <DispId(101)>
        Property CP_Intitule() As <MarshalAs(UnmanagedType.BStr)> String
        ''' <summary>
        ''' Returns the same interface type, so a caller can walk up a chain of catalogues by
        ''' calling this property repeatedly. The shown code does not say how the top of the chain
        ''' is signalled.
        ''' </summary>
        <DispId(105)>
        ReadOnly Property CatalogueParent() As <MarshalAs(UnmanagedType.Interface)> IBPProduit2

    End Interface

    <ComVisible(True)>
    <ComImport>
    <TypeLibType(CType((TypeLibTypeFlags.FOleAutomation _
                    Or TypeLibTypeFlags.FDual _
                    Or TypeLibTypeFlags.FDispatchable), Short))>
    <Guid("89BD76D6-0C06-4933-8010-9E694D32E23A")>
    Public Interface IBPReglement3 : Inherits Objets100cLib.IBIPersistObject
        <DispId(101)>
        Property R_Intitule() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(102)>
        Property R_Code() As <MarshalAs(UnmanagedType.BStr)> String
        ''' <summary>
        ''' R_Type is an enum, while JournalClient and JournalFournisseur below return interface
        ''' pointers to journal objects instead of codes.
        ''' </summary>
        <DispId(103)>
        Property R_Type() As ReglementType
        <DispId(104)>
        Property JournalClient() As <MarshalAs(UnmanagedType.Interface)> IBOJournal3
        <DispId(105)>
        Property JournalFournisseur() As <MarshalAs(UnmanagedType.Interface)> IBOJournal3
    End Interface

    <ComVisible(True)>
    <ComImport>
    <TypeLibType(CType((TypeLibTypeFlags.FOleAutomation _
                    Or TypeLibTypeFlags.FDual _
                    Or TypeLibTypeFlags.FDispatchable), Short))>
    <Guid("58F758D4-A72D-4C48-9CBC-A82ADCF59AD3")>
    Public Interface IBPServiceContact : Inherits Objets100cLib.IBIPersistObject
        <DispId(101)>
        Property S_Intitule() As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

    <ComVisible(True)>
    <ComImport>
    <TypeLibType(CType((TypeLibTypeFlags.FOleAutomation _
                    Or TypeLibTypeFlags.FDual _
                    Or TypeLibTypeFlags.FDispatchable), Short))>
    <Guid("D5E5967F-96F9-4507-816C-D3DB7157ED64")>
    Public Interface IBPUnite : Inherits Objets100cLib.IBIPersistObject
        ''' <summary>
        ''' For early-bound calls, the order in which members are declared fixes their vtable slots.
        ''' Reordering or inserting members in any of these interfaces would route calls to the
        ''' wrong server method, even though DispId-based late binding would still work.
        ''' </summary>
        <DispId(101)>
        Property Intitule() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(102)>
        Property CorrespondancePlanning() As Boolean
        ''' <summary>
        ''' Short is a signed 16-bit value, so the count is limited to the range -32768 to 32767
        ''' when it crosses to the server.
        ''' </summary>
        <DispId(103)>
        Property NbUnite() As Short
        ''' <summary>
        ''' UnitePlanning is an enum that marshals as its underlying integer and is paired with
        ''' CorrespondancePlanning and NbUnite above.
        ''' </summary>
        <DispId(104)>
        Property UniteTemps() As UnitePlanning
    End Interface

#End Region

End Namespace
