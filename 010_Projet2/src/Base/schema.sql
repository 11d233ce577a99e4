-- Schema of a Projet2 database (SQLite), applied by DataDbGen.CreateDb at each login.
-- The tables and columns that the plain SQL of 007 and 010 reads and writes, each table under
-- one name as the code spells it (SQLite names ignore case: TDoc, Tdoc and tdoc are one table).
-- Tables whose SQL is hidden in the first commit (DataDoc, DataLogin, DataSearch, DataMc,
-- DataEntity, DataBaseArchiv) are not here beyond the columns other classes name.
-- A table that a DataTable saves back through UpdateChange has its id as its first column.
-- Integer columns are declared INTEGER: System.Data.SQLite reads "int" as Int32 and INTEGER as
-- Int64, and DataGen merges the results of queries on several tables into one DataTable.

-- Versions and database counters (DataBaseUpdate, DataDbGen).
CREATE TABLE IF NOT EXISTS TVersion (version INTEGER NOT NULL, SecondVersion INTEGER, comment varchar);
INSERT INTO TVersion (version, SecondVersion, comment) SELECT 1, 31, '' WHERE NOT EXISTS (SELECT 1 FROM TVersion);
CREATE TABLE IF NOT EXISTS TDbGen (id INTEGER PRIMARY KEY, label varchar, value varchar, params varchar,
  params2 varchar, params3 varchar, PP varchar, "Version Number" INTEGER, "Build Number" INTEGER,
  "Revision Number" INTEGER, NbTDocRows INTEGER, NbTDocFileRows INTEGER, NbTDocFileTMcRows INTEGER, MajDate datetime,
  DbGenDateMajDbFile datetime, DbGenDateMajDoc datetime, DbGenDateMajEndTraitDoc datetime,
  DbGenDateMajImportFile datetime, dateArchive datetime, datePurge datetime, dateModif datetime,
  dateVersion datetime, LAST_DOC datetime, LAST_FOLDER datetime, LAST_ENTITY datetime,
  LAST_CONTACT datetime, tDoc datetime, tDocVer datetime, tDocFile datetime, tMc datetime, dDoc datetime,
  DateDoc datetime, DateDossier datetime, DateBase datetime, MAJ_LIST_DOC datetime, MAJ_LIST_DOC_IMAGE datetime,
  MAJ_STATUS_DOC datetime, REFRESH_LIST_DOC datetime);
INSERT INTO TDbGen (label, PP, "Version Number", "Build Number", "Revision Number", NbTDocRows,
  NbTDocFileRows, NbTDocFileTMcRows, MajDate) SELECT 'maj', '', 0, 0, 0, 0, 0, 0, datetime('now')
  WHERE NOT EXISTS (SELECT 1 FROM TDbGen);
CREATE TABLE IF NOT EXISTS Appversion (majorVersion INTEGER, minorVersion INTEGER, release INTEGER);
CREATE TABLE IF NOT EXISTS Dates (label varchar, value INTEGER);
CREATE TABLE IF NOT EXISTS TextRem (idx INTEGER, lignetext varchar);
CREATE TABLE IF NOT EXISTS "user" (pwd varchar, pwd2 varchar);

-- Documents and their files (DataDocFile, DataDocFileMc, DataDocImg, DataDocSearchRes, DataDbGen).
CREATE TABLE IF NOT EXISTS TDoc (idTDoc INTEGER PRIMARY KEY, iddoc INTEGER, class2 varchar, pathdoc varchar,
  idTEntityDocType INTEGER, idTEntityDoc INTEGER, idTContactDoc INTEGER, idTDocType INTEGER, idTDocClass1 INTEGER,
  idTDocClass2 INTEGER, vDLastName varchar, Sort varchar DEFAULT '', QQQ varchar, numVersion varchar,
  labelVersion varchar, TempSort INTEGER DEFAULT -1, Viewindex INTEGER DEFAULT -1);
CREATE TABLE IF NOT EXISTS TDocFile (idTDocFile INTEGER PRIMARY KEY, idTDoc INTEGER, NameFile varchar,
  creaDate varchar, updateDate varchar, idFileType INTEGER, DocFileState INTEGER, DocFileNiv INTEGER,
  bPdf INTEGER DEFAULT 0, idTEntityDocType INTEGER, idTEntityDoc INTEGER, idTContactDoc INTEGER, idTDocType INTEGER,
  idTDocClass1 INTEGER, idTDocClass2 INTEGER, numVersion INTEGER DEFAULT 1, vDFLastName varchar, iddoc INTEGER,
  idfile INTEGER, pathfile varchar, pathimg varchar, Modified INTEGER DEFAULT 1, id INTEGER, isReadOnly INTEGER DEFAULT 0,
  isConsolidated INTEGER DEFAULT 0, idTDir INTEGER, directory varchar);
CREATE TABLE IF NOT EXISTS TDocImage (idTDocFile INTEGER, Content blob);
CREATE TABLE IF NOT EXISTS TDocFilePdf (idTDocFile INTEGER, PdfContent blob, pathimg varchar, NumImg INTEGER DEFAULT 1);
CREATE TABLE IF NOT EXISTS TMcFile (idTDocFile INTEGER, Mc blob);
CREATE TABLE IF NOT EXISTS t_docfile (CINSERTKEY INTEGER, CINSERTKEY__FILE INTEGER, __THumbnail blob, CCheckSum varchar);
CREATE TABLE IF NOT EXISTS docFile (DocType INTEGER);
CREATE TABLE IF NOT EXISTS docVer (IdTDoc INTEGER, IdTDocFile INTEGER, LabelVersion varchar, VersionDate datetime,
  VersionNum INTEGER, VerAuteur varchar, VerDesc varchar, FileName varchar);
CREATE TABLE IF NOT EXISTS docFileVer (IdTDocFile INTEGER, IndexDocVer INTEGER, FileName varchar, VersionDate datetime,
  VerAuteur varchar, VerDesc varchar);
CREATE TABLE IF NOT EXISTS TDocRes (id INTEGER PRIMARY KEY, idTEntity INTEGER, idTType INTEGER, idTDocFile INTEGER,
  idTDoc INTEGER, name varchar, docName varchar, externalId varchar, isPresent INTEGER, docFilePath varchar,
  isDocFileAnnotDirty INTEGER, isShown INTEGER, numType INTEGER, num INTEGER, idTypeParam INTEGER, freq INTEGER, qte INTEGER,
  numPage INTEGER, propSize INTEGER, directoryIndexDown varchar, directoryIndexDownExt varchar,
  docFileExtId varchar, docFileIndex INTEGER, documentIndex INTEGER, TSectionExtIndexDown varchar,
  docFileName varchar, numVersion varchar, dateCreate datetime, dateModif datetime, author varchar,
  title varchar, subject varchar, keywords varchar, comment varchar, status varchar, isLocked INTEGER,
  isArchived INTEGER, isDeleted INTEGER, idTParent INTEGER, link varchar);
CREATE TABLE IF NOT EXISTS TType (id INTEGER PRIMARY KEY, idTEntity INTEGER, idTType INTEGER, idTDoc INTEGER,
  externalId varchar, externalRef varchar, isExternal INTEGER DEFAULT 0, numType INTEGER, num INTEGER,
  idTypeParam INTEGER, freq INTEGER, qte INTEGER, numPage INTEGER, propSize INTEGER, directory varchar,
  docFileExtId varchar, docFileIndex INTEGER, documentIndex INTEGER, TSectionExtIndexDown varchar,
  docFileName varchar, numVersion varchar, dateCreate datetime, name varchar, dateModif datetime,
  author varchar, title varchar, subject varchar, keywords varchar, comment varchar, status varchar,
  isLocked INTEGER, isArchived INTEGER, isDeleted INTEGER, idTParent INTEGER, link varchar);
CREATE TABLE IF NOT EXISTS TEntity (id INTEGER PRIMARY KEY);

-- Pick lists (DataEntityType, DataContact, DataDocType, DataDocClass1, DataDocClass2, DataDocSub):
-- each has its own id, and DlgListeChoix's libelle and ordre, plus the key columns frmDocChoice names.
CREATE TABLE IF NOT EXISTS typeEntite (uid INTEGER PRIMARY KEY, valueEntityType varchar, libelle varchar,
  ordre INTEGER, frmMain_GroupBoxPanel INTEGER, EntityTypeName INTEGER);
CREATE TABLE IF NOT EXISTS entite (identite INTEGER PRIMARY KEY, idTypeEntite INTEGER, typeDoc varchar,
  libelle varchar, ordre INTEGER, EntityDocList INTEGER, EntityName INTEGER);
CREATE TABLE IF NOT EXISTS EntityDoc (IdTEntityDoc INTEGER PRIMARY KEY, EntityLabel varchar);
CREATE TABLE IF NOT EXISTS ContactDoc (IdTContactDoc INTEGER PRIMARY KEY, IdTEntityDoc INTEGER, MEMO varchar,
  idContact INTEGER, libelle varchar, ordre INTEGER, ContactFindAttach INTEGER, ContactDocList INTEGER);
CREATE TABLE IF NOT EXISTS LinksContacts (IdTContactDoc INTEGER, IdTEntityDoc INTEGER);
CREATE TABLE IF NOT EXISTS doc_type (id_doc_type INTEGER PRIMARY KEY, app varchar DEFAULT '1', nom varchar,
  idDocType INTEGER, libelle varchar, ordre INTEGER, frmMain_GroupBoxPanel INTEGER, DocTypeName INTEGER);
CREATE TABLE IF NOT EXISTS doc_typesub (id_doc_type INTEGER);
CREATE TABLE IF NOT EXISTS TDocClass1 (id INTEGER PRIMARY KEY, idTDocType INTEGER DEFAULT 0, libelle varchar,
  ordre INTEGER, frmMain_TableLayoutPanel2 INTEGER, DocClass1 INTEGER);
CREATE TABLE IF NOT EXISTS ClassTDocuments (idTDocClass1 INTEGER, idTDoc INTEGER);
CREATE TABLE IF NOT EXISTS Documents (idTDocClass1 INTEGER, idTDoc INTEGER);
CREATE TABLE IF NOT EXISTS TDocClass2 (idTDocClass2 INTEGER PRIMARY KEY, idTDocType INTEGER DEFAULT 0,
  idTDocClass1 INTEGER DEFAULT 0, idTdoctype1 INTEGER DEFAULT 0, idTdoctypeclass1 INTEGER DEFAULT 0, label varchar,
  label2 varchar, iddoctype INTEGER, majDate datetime, DisplayWidth INTEGER DEFAULT 20, libelle varchar,
  ordre INTEGER, DocTypeName INTEGER, frmMain_TableLayoutPanel4 INTEGER);
CREATE TABLE IF NOT EXISTS dbDocSub1TableName (iddbDocSub1TableName INTEGER PRIMARY KEY, dbDocSub1ColName INTEGER,
  libelle varchar, ordre INTEGER);
CREATE TABLE IF NOT EXISTS dbDocSub2TableName (iddbDocSub2TableName INTEGER PRIMARY KEY, dbDocSub2ColName INTEGER,
  libelle varchar, ordre INTEGER);
CREATE TABLE IF NOT EXISTS dbDocSub3TableName (iddbDocSub3TableName INTEGER PRIMARY KEY, dbDocSub1ColName INTEGER,
  libelle varchar, ordre INTEGER);
CREATE TABLE IF NOT EXISTS dbDocSub4TableName (iddbDocSub4TableName INTEGER PRIMARY KEY, dbDocSub2ColName INTEGER,
  libelle varchar, ordre INTEGER);
CREATE TABLE IF NOT EXISTS WEBDOCSRV (idWEBDOCSRV INTEGER PRIMARY KEY, DTYID INTEGER, libelle varchar, ordre INTEGER);
CREATE TABLE IF NOT EXISTS DOCSRV (idDOCSRV INTEGER PRIMARY KEY, DTYSRVID INTEGER, libelle varchar, ordre INTEGER);
CREATE TABLE IF NOT EXISTS DOCSRVMFIELDS (idDOCSRVMFIELDS INTEGER PRIMARY KEY, MFDTYID INTEGER, libelle varchar, ordre INTEGER);
CREATE TABLE IF NOT EXISTS DOCMFIELDS (idDOCMFIELDS INTEGER PRIMARY KEY, DTYID INTEGER, libelle varchar, ordre INTEGER);
CREATE TABLE IF NOT EXISTS x_doc_type_f (id_doc_type INTEGER, id_dbDocSub1TableName INTEGER, id_dbDocSub2TableName INTEGER,
  id_dbDocSub3TableName INTEGER, id_dbDocSub4TableName INTEGER, id_WEBDOCSRV INTEGER, id_DOCSRV INTEGER,
  id_DOCSRVMFIELDS INTEGER, id_DOCMFIELDS INTEGER);
CREATE VIEW IF NOT EXISTS v_doc_count AS SELECT idTDoc AS id_t_doc, idTEntityDocType AS id_t_entity_doc_type,
  idTEntityDoc AS id_t_entity_doc, idTContactDoc AS id_t_contact_doc, idTDocType AS id_t_doc_type,
  idTDocClass1 AS id_t_doc_class_1, idTDocClass2 AS id_t_doc_class_2,
  (SELECT COUNT(*) FROM TDocFile WHERE TDocFile.idTDoc = TDoc.idTDoc) AS nb FROM TDoc;

-- Grid column layouts (DataTypeParam; DataBaseArchiv.columNameDb* names), one table per caller.
CREATE TABLE IF NOT EXISTS TDocTypeParam (id INTEGER PRIMARY KEY, TypeParam INTEGER, LabelCol varchar,
  LabelName varchar, ToolTip varchar, DisplayIndex INTEGER DEFAULT 0, WidthColumn INTEGER, Visible INTEGER DEFAULT 1,
  DataType varchar, Frozen INTEGER DEFAULT 0, FolderIndex INTEGER DEFAULT 0, params varchar, refVer INTEGER DEFAULT 0,
  IndexSort INTEGER DEFAULT 9999, Display INTEGER DEFAULT 1, Modified INTEGER DEFAULT 0, TotalFile INTEGER DEFAULT 0);
CREATE TABLE IF NOT EXISTS TDocSearchResTypeParam (id INTEGER PRIMARY KEY, TypeParam INTEGER, LabelCol varchar,
  LabelName varchar, ToolTip varchar, DisplayIndex INTEGER DEFAULT 0, WidthColumn INTEGER, Visible INTEGER DEFAULT 1,
  DataType varchar, Frozen INTEGER DEFAULT 0, FolderIndex INTEGER DEFAULT 0, params varchar, refVer INTEGER DEFAULT 0);
CREATE TABLE IF NOT EXISTS TYPEPARAM (id INTEGER PRIMARY KEY, DTYID INTEGER, TypeParam INTEGER, LabelCol varchar,
  LabelName varchar, ToolTip varchar, DisplayIndex INTEGER DEFAULT 0, WidthColumn INTEGER, Visible INTEGER DEFAULT 1,
  DataType varchar, Frozen INTEGER DEFAULT 0, FolderIndex INTEGER DEFAULT 0);
CREATE TABLE IF NOT EXISTS dbParamTableName (id INTEGER PRIMARY KEY, dbDocSub1ColName INTEGER, TypeParam INTEGER,
  LabelCol varchar, LabelName varchar, ToolTip varchar, DisplayIndex INTEGER DEFAULT 0, WidthColumn INTEGER,
  Visible INTEGER DEFAULT 1, DataType varchar, Frozen INTEGER DEFAULT 0, FolderIndex INTEGER DEFAULT 0);
CREATE TABLE IF NOT EXISTS docFileParam (id INTEGER PRIMARY KEY, dbDocParamType INTEGER, TypeParam INTEGER,
  LabelCol varchar, LabelName varchar, ToolTip varchar, DisplayIndex INTEGER DEFAULT 0, WidthColumn INTEGER,
  Visible INTEGER DEFAULT 1, DataType varchar, Frozen INTEGER DEFAULT 0, FolderIndex INTEGER DEFAULT 0);

-- Counts by choice (DocChoice, DataDocCountFull).
CREATE TABLE IF NOT EXISTS DOCTYPE (IDTDOC INTEGER, TEXT varchar, MODE INTEGER DEFAULT 0);
CREATE TABLE IF NOT EXISTS DOC (ID INTEGER PRIMARY KEY, IDTDOC INTEGER, TEXT varchar, MODE INTEGER DEFAULT 1,
  DT_ID INTEGER, E_ID INTEGER, C_ID INTEGER, DD_TYPE_ID INTEGER, DC1_ID INTEGER, DC2_ID INTEGER, DATE02 varchar);
CREATE TABLE IF NOT EXISTS CONTACT (IDCT INTEGER, TEXT varchar);
CREATE TABLE IF NOT EXISTS DOC_VERSION (ID INTEGER, IS_CURRENT INTEGER DEFAULT 1);

-- Profiles (DataPU, DataPUDoc).
CREATE TABLE IF NOT EXISTS tintegrationpu (iPU INTEGER PRIMARY KEY, idUser INTEGER, uuidProfil varchar, nameProfil varchar);
CREATE TABLE IF NOT EXISTS puDocument (id INTEGER PRIMARY KEY, idPU INTEGER, idTPU INTEGER, idDocument INTEGER, idTEntity INTEGER,
  idEntity INTEGER, idContact INTEGER, idDocType INTEGER, idDocClass1 INTEGER, idDocClass2 INTEGER, typeDoc varchar,
  typeDocument varchar);
CREATE TABLE IF NOT EXISTS TPU (idtmp INTEGER, num varchar);
CREATE TABLE IF NOT EXISTS TPUDoc (iddoc INTEGER, numdoc varchar);

-- Import staging (DataDocFileTemp, DataConst.dbBase64).
CREATE TABLE IF NOT EXISTS docFileTemp (idTDocFileTemp INTEGER PRIMARY KEY, idTLogin INTEGER, changeUsed INTEGER,
  idTDocFileMain INTEGER, creaDate varchar, updateDate varchar, fileType INTEGER, docFileNiv INTEGER, fileName varchar,
  Url varchar, Sender varchar, Recipient varchar, Notes varchar, importState INTEGER, bFirstPageImg blob,
  docFileText varchar, bDocFile blob, bDocFilePdf blob);
CREATE TABLE IF NOT EXISTS docFileMain (idTDocFileMain INTEGER PRIMARY KEY, idTLogin INTEGER, changeUsed INTEGER);
CREATE TABLE IF NOT EXISTS docFileLink (idTDocFileMain INTEGER, idTDocFileTemp INTEGER);
CREATE TABLE IF NOT EXISTS docFileLinkType (docFileLinkType varchar, idTdocFileTemp INTEGER);
CREATE TABLE IF NOT EXISTS mcIndex (Src varchar, Var varchar);
CREATE TABLE IF NOT EXISTS TDocFileTmp (pathfile varchar, iddoc INTEGER, Used INTEGER DEFAULT 0);
CREATE TABLE IF NOT EXISTS TDocFileTmpimg (pathimg varchar, pathfile varchar);
CREATE TABLE IF NOT EXISTS TDocFileTmppdf (pathimg varchar, pathfile varchar);

-- Mail (DataMail, DataBaseUpdate).
CREATE TABLE IF NOT EXISTS mail (MsgUniqueId varchar PRIMARY KEY, MsgFolder varchar, MsgSeqNum INTEGER,
  MsgId varchar, MsgFrom varchar, MsgTo varchar, MsgSubject varchar, MsgDate datetime, MsgIsRead INTEGER);
CREATE TABLE IF NOT EXISTS TMail (idMail INTEGER PRIMARY KEY NOT NULL, idMailParent INTEGER, denv datetime,
  Subject varchar, Isread INTEGER DEFAULT 1, Mime varchar, Mfrom varchar, Id varchar, TmpPart INTEGER DEFAULT -1,
  MessageId varchar, TypeParam INTEGER);
CREATE TABLE IF NOT EXISTS TMailTypeParam (label INTEGER PRIMARY KEY NOT NULL, labelI18n varchar, typeParam INTEGER,
  params varchar);

-- Keywords (DataMc, DataSearchMc).
CREATE TABLE IF NOT EXISTS Op (id_Mc INTEGER PRIMARY KEY, Mc varchar);
