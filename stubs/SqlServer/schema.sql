-- Stands in for SQL Server: the Sage tables and columns that the library's queries read or filter
-- on, loaded by the SqlServer stand-in into its SQLite file and into each schema file it attaches
-- (cbase, and every schemaName listed in cbase.companies). Tests fill the rows.
-- DATETIME columns hold text 'yyyy-MM-ddTHH:mm:ss' (or 'yyyy-MM-dd'). The cb* key columns hold the
-- same text as the key they stand for (cbCT_Num = CT_Num): CONVERT(varbinary(255), x) gives x back.

CREATE TABLE IF NOT EXISTS companies (name NVARCHAR, schemaName NVARCHAR);

CREATE TABLE IF NOT EXISTS F_COMPTETNOTE (CT_Num NVARCHAR, CT_Note NVARCHAR);

CREATE TABLE IF NOT EXISTS F_ECRITUREC (cbCT_Num NVARCHAR, cbJO_Num NVARCHAR, JM_Date DATETIME,
    EC_Jour SMALLINT, EC_Sens SMALLINT, EC_Montant FLOAT, EC_Lettre SMALLINT, EC_Echeance DATETIME,
    EC_Norme SMALLINT);

CREATE TABLE IF NOT EXISTS F_JOURNAUX (cbJO_Num NVARCHAR, JO_Type SMALLINT);

CREATE TABLE IF NOT EXISTS F_CREGLEMENT (cbCT_NumPayeur NVARCHAR, RG_Montant FLOAT, RG_Compta SMALLINT);

CREATE TABLE IF NOT EXISTS F_DOCENTETE (DO_Type SMALLINT, DO_Piece NVARCHAR, cbDO_Piece NVARCHAR,
    cbDO_Tiers NVARCHAR, DO_PieceOrig NVARCHAR, DO_FactureFrs NVARCHAR, DO_DateExpedition DATETIME,
    CA_No INT, CO_NoCaissier INT, cbMarq INT);

CREATE TABLE IF NOT EXISTS F_DOCLIGNE (DO_Type SMALLINT, cbDO_Piece NVARCHAR, DL_Valorise SMALLINT,
    DL_MontantTTC FLOAT);

CREATE TABLE IF NOT EXISTS F_REGLECH (DO_Type SMALLINT, DO_Piece NVARCHAR, RG_TypeReg SMALLINT,
    RC_Montant FLOAT);

CREATE TABLE IF NOT EXISTS F_COLLABORATEUR (CO_No INT, CO_Nom NVARCHAR, CO_Prenom NVARCHAR);

CREATE TABLE IF NOT EXISTS F_CAISSE (CA_No INT, CA_Intitule NVARCHAR, CT_Num NVARCHAR, CO_No INT,
    CO_NoCaissier INT, DE_No INT);

CREATE TABLE IF NOT EXISTS F_DEPOT (DE_No INT, DE_Intitule NVARCHAR);

-- Lot free fields are extra NVARCHAR columns named by cbSysLibre rows (CB_File = 'F_LOTSERIE'):
-- a test adds them with ALTER TABLE F_LOTSERIE ADD COLUMN ...
CREATE TABLE IF NOT EXISTS F_LOTSERIE (DE_No INT, AR_Ref NVARCHAR, LS_NoSerie NVARCHAR,
    LS_Fabrication DATETIME, LS_Peremption DATETIME, LS_Qte FLOAT, LS_QteRestant FLOAT,
    LS_QteRes FLOAT, LS_LotEpuise SMALLINT, LS_Complement NVARCHAR);

CREATE TABLE IF NOT EXISTS cbSysLibre (CB_File NVARCHAR, CB_Name NVARCHAR, CB_Type SMALLINT,
    CB_Pos SMALLINT);

CREATE TABLE IF NOT EXISTS F_EBANQUE (EB_Abrege NVARCHAR, EB_Compte NVARCHAR, EB_IBAN NVARCHAR,
    EB_Struct SMALLINT);

CREATE TABLE IF NOT EXISTS P_DOSSIER (N_DeviseCompte SMALLINT);

CREATE TABLE IF NOT EXISTS P_DEVISE (cbIndice INT, D_CodeISO NVARCHAR);

CREATE TABLE IF NOT EXISTS P_ORGAVEN (cbIndice INT, D_LibelleSaisie NVARCHAR,
    D_LibelleConfirme NVARCHAR, D_LibelleValide NVARCHAR);

CREATE TABLE IF NOT EXISTS P_ORGAACH (cbIndice INT, D_LibelleSaisie NVARCHAR,
    D_LibelleConfirme NVARCHAR, D_LibelleValide NVARCHAR);
