-- Schema of a Projet2 database (SQLite), applied by DataDbGen.CreateDb at each login.
-- The tables and columns that the plain SQL of 007 and 010 reads and writes, each table under
-- one name as the code spells it (SQLite names ignore case: TDoc, Tdoc and tdoc are one table).
-- Tables whose SQL is hidden in the first commit (DataDoc, DataLogin, DataSearch, DataMc,
-- DataEntity, DataBaseArchiv) are not here beyond the columns other classes name.
-- A table that a DataTable saves back through UpdateChange has its id as its first column.

-- Versions and database counters (DataBaseUpdate, DataDbGen).
CREATE TABLE IF NOT EXISTS TVersion (version int NOT NULL, SecondVersion int, comment varchar);
INSERT INTO TVersion (version, SecondVersion, comment) SELECT 1, 31, '' WHERE NOT EXISTS (SELECT 1 FROM TVersion);
CREATE TABLE IF NOT EXISTS TDbGen (id INTEGER PRIMARY KEY, label varchar, value varchar, params varchar,
  params2 varchar, params3 varchar, PP varchar, "Version Number" int, "Build Number" int,
  "Revision Number" int, NbTDocRows int, NbTDocFileRows int, NbTDocFileTMcRows int, MajDate datetime,
  DbGenDateMajDbFile datetime, DbGenDateMajDoc datetime, DbGenDateMajEndTraitDoc datetime,
  DbGenDateMajImportFile datetime, dateArchive datetime, datePurge datetime, dateModif datetime,
  dateVersion datetime, LAST_DOC datetime, LAST_FOLDER datetime, LAST_ENTITY datetime,
  LAST_CONTACT datetime, tbqqq datetime, GSTR_CurrentUser datetime, GSTR_Version_User datetime,
  GSTR_APPNAME_NAME datetime);
INSERT INTO TDbGen (label, PP, "Version Number", "Build Number", "Revision Number", NbTDocRows,
  NbTDocFileRows, NbTDocFileTMcRows, MajDate) SELECT 'maj', '', 0, 0, 0, 0, 0, 0, datetime('now')
  WHERE NOT EXISTS (SELECT 1 FROM TDbGen);
CREATE TABLE IF NOT EXISTS Appversion (majorVersion int, minorVersion int, release int);
CREATE TABLE IF NOT EXISTS Dates (label varchar, value int);
CREATE TABLE IF NOT EXISTS TextRem (idx int, lignetext varchar);
CREATE TABLE IF NOT EXISTS "user" (pwd varchar, pwd2 varchar);

-- Documents and their files (DataDocFile, DataDocFileMc, DataDocImg, DataDocSearchRes, DataDbGen).
CREATE TABLE IF NOT EXISTS TDoc (idTDoc INTEGER PRIMARY KEY, iddoc int, class2 varchar, pathdoc varchar,
  idTEntityDocType int, idTEntityDoc int, idTContactDoc int, idTDocType int, idTDocClass1 int,
  idTDocClass2 int, vDLastName varchar, Sort varchar DEFAULT '', QQQ varchar, numVersion varchar,
  labelVersion varchar, TempSort int DEFAULT -1, Viewindex int DEFAULT -1);
CREATE TABLE IF NOT EXISTS TDocFile (idTDocFile INTEGER PRIMARY KEY, idTDoc int, NameFile varchar,
  creaDate varchar, updateDate varchar, idFileType int, DocFileState int, DocFileNiv int,
  bPdf int DEFAULT 0, idTEntityDocType int, idTEntityDoc int, idTContactDoc int, idTDocType int,
  idTDocClass1 int, idTDocClass2 int, numVersion int DEFAULT 1, vDFLastName varchar, iddoc int,
  idfile int, pathfile varchar, pathimg varchar, Modified int DEFAULT 1, id int, isReadOnly int DEFAULT 0,
  isConsolidated int DEFAULT 0, idTDir int, directory varchar);
CREATE TABLE IF NOT EXISTS TDocImage (idTDocFile int, Content blob);
CREATE TABLE IF NOT EXISTS TDocFilePdf (idTDocFile int, PdfContent blob, pathimg varchar, NumImg int DEFAULT 1);
CREATE TABLE IF NOT EXISTS TMcFile (idTDocFile int, Mc blob);
CREATE TABLE IF NOT EXISTS t_docfile (CINSERTKEY int, CINSERTKEY__FILE int, __THumbnail blob, CCheckSum varchar);
CREATE TABLE IF NOT EXISTS docFile (DocType int);
CREATE TABLE IF NOT EXISTS docVer (IdTDoc int, IdTDocFile int, LabelVersion varchar, VersionDate datetime,
  VersionNum int, VerAuteur varchar, VerDesc varchar, FileName varchar);
CREATE TABLE IF NOT EXISTS docFileVer (IdTDocFile int, IndexDocVer int, FileName varchar, VersionDate datetime,
  VerAuteur varchar, VerDesc varchar);
CREATE TABLE IF NOT EXISTS TDocRes (id INTEGER PRIMARY KEY, idTEntity int, idTType int, idTDocFile int,
  idTDoc int, name varchar, docName varchar, externalId varchar, isPresent int, docFilePath varchar,
  isDocFileAnnotDirty int, isShown int, numType int, num int, idTypeParam int, freq int, qte int,
  numPage int, propSize int, directoryIndexDown varchar, directoryIndexDownExt varchar,
  docFileExtId varchar, docFileIndex int, documentIndex int, TSectionExtIndexDown varchar,
  docFileName varchar, numVersion varchar, dateCreate datetime, dateModif datetime, author varchar,
  title varchar, subject varchar, keywords varchar, comment varchar, status varchar, isLocked int,
  isArchived int, isDeleted int, idTParent int, link varchar);
CREATE TABLE IF NOT EXISTS TType (id INTEGER PRIMARY KEY, idTEntity int, idTType int, idTDoc int,
  externalId varchar, externalRef varchar, isExternal int DEFAULT 0, numType int, num int,
  idTypeParam int, freq int, qte int, numPage int, propSize int, directory varchar,
  docFileExtId varchar, docFileIndex int, documentIndex int, TSectionExtIndexDown varchar,
  docFileName varchar, numVersion varchar, dateCreate datetime, name varchar, dateModif datetime,
  author varchar, title varchar, subject varchar, keywords varchar, comment varchar, status varchar,
  isLocked int, isArchived int, isDeleted int, idTParent int, link varchar);
CREATE TABLE IF NOT EXISTS TEntity (id INTEGER PRIMARY KEY);

-- Pick lists (DataEntityType, DataContact, DataDocType, DataDocClass1, DataDocClass2, DataDocSub):
-- each has its own id, and DlgListeChoix's libelle and ordre, plus the key columns frmDocChoice names.
CREATE TABLE IF NOT EXISTS typeEntite (uid INTEGER PRIMARY KEY, valueEntityType varchar, libelle varchar,
  ordre int, frmMain_GroupBoxPanel int, EntityTypeName int);
CREATE TABLE IF NOT EXISTS entite (identite INTEGER PRIMARY KEY, idTypeEntite int, typeDoc varchar,
  libelle varchar, ordre int, EntityDocList int, EntityName int);
CREATE TABLE IF NOT EXISTS EntityDoc (IdTEntityDoc INTEGER PRIMARY KEY, EntityLabel varchar);
CREATE TABLE IF NOT EXISTS ContactDoc (IdTContactDoc INTEGER PRIMARY KEY, IdTEntityDoc int, MEMO varchar,
  idContact int, libelle varchar, ordre int, ContactFindAttach int, ContactDocList int);
CREATE TABLE IF NOT EXISTS LinksContacts (IdTContactDoc int, IdTEntityDoc int);
CREATE TABLE IF NOT EXISTS doc_type (id_doc_type INTEGER PRIMARY KEY, app varchar DEFAULT '1', nom varchar,
  idDocType int, libelle varchar, ordre int, frmMain_GroupBoxPanel int, DocTypeName int);
CREATE TABLE IF NOT EXISTS doc_typesub (id_doc_type int);
CREATE TABLE IF NOT EXISTS TDocClass1 (id INTEGER PRIMARY KEY, idTDocType int DEFAULT 0, libelle varchar,
  ordre int, frmMain_TableLayoutPanel2 int, DocClass1 int);
CREATE TABLE IF NOT EXISTS ClassTDocuments (idTDocClass1 int, idTDoc int);
CREATE TABLE IF NOT EXISTS Documents (idTDocClass1 int, idTDoc int);
CREATE TABLE IF NOT EXISTS TDocClass2 (idTDocClass2 INTEGER PRIMARY KEY, idTDocType int DEFAULT 0,
  idTDocClass1 int DEFAULT 0, idTdoctype1 int DEFAULT 0, idTdoctypeclass1 int DEFAULT 0, label varchar,
  label2 varchar, iddoctype int, majDate datetime, DisplayWidth int DEFAULT 20, libelle varchar,
  ordre int, DocTypeName int, frmMain_TableLayoutPanel4 int);
CREATE TABLE IF NOT EXISTS dbDocSub1TableName (iddbDocSub1TableName INTEGER PRIMARY KEY, dbDocSub1ColName int,
  libelle varchar, ordre int);
CREATE TABLE IF NOT EXISTS dbDocSub2TableName (iddbDocSub2TableName INTEGER PRIMARY KEY, dbDocSub2ColName int,
  libelle varchar, ordre int);
CREATE TABLE IF NOT EXISTS dbDocSub3TableName (iddbDocSub3TableName INTEGER PRIMARY KEY, dbDocSub1ColName int,
  libelle varchar, ordre int);
CREATE TABLE IF NOT EXISTS dbDocSub4TableName (iddbDocSub4TableName INTEGER PRIMARY KEY, dbDocSub2ColName int,
  libelle varchar, ordre int);
CREATE TABLE IF NOT EXISTS WEBDOCSRV (idWEBDOCSRV INTEGER PRIMARY KEY, DTYID int, libelle varchar, ordre int);
CREATE TABLE IF NOT EXISTS DOCSRV (idDOCSRV INTEGER PRIMARY KEY, DTYSRVID int, libelle varchar, ordre int);
CREATE TABLE IF NOT EXISTS DOCSRVMFIELDS (idDOCSRVMFIELDS INTEGER PRIMARY KEY, MFDTYID int, libelle varchar, ordre int);
CREATE TABLE IF NOT EXISTS DOCMFIELDS (idDOCMFIELDS INTEGER PRIMARY KEY, DTYID int, libelle varchar, ordre int);
CREATE TABLE IF NOT EXISTS x_doc_type_f (id_doc_type int, id_dbDocSub1TableName int, id_dbDocSub2TableName int,
  id_dbDocSub3TableName int, id_dbDocSub4TableName int, id_WEBDOCSRV int, id_DOCSRV int,
  id_DOCSRVMFIELDS int, id_DOCMFIELDS int);
CREATE VIEW IF NOT EXISTS v_doc_count AS SELECT idTDoc AS id_t_doc, idTEntityDocType AS id_t_entity_doc_type,
  idTEntityDoc AS id_t_entity_doc, idTContactDoc AS id_t_contact_doc, idTDocType AS id_t_doc_type,
  idTDocClass1 AS id_t_doc_class_1, idTDocClass2 AS id_t_doc_class_2,
  (SELECT COUNT(*) FROM TDocFile WHERE TDocFile.idTDoc = TDoc.idTDoc) AS nb FROM TDoc;

-- Grid column layouts (DataTypeParam; DataBaseArchiv.columNameDb* names), one table per caller.
CREATE TABLE IF NOT EXISTS TDocTypeParam (id INTEGER PRIMARY KEY, TypeParam int, LabelCol varchar,
  LabelName varchar, ToolTip varchar, DisplayIndex int DEFAULT 0, WidthColumn int, Visible int DEFAULT 1,
  DataType varchar, Frozen int DEFAULT 0, FolderIndex int DEFAULT 0, params varchar, refVer int DEFAULT 0,
  IndexSort int DEFAULT 9999, Display int DEFAULT 1, Modified int DEFAULT 0, TotalFile int DEFAULT 0);
CREATE TABLE IF NOT EXISTS TDocSearchResTypeParam (id INTEGER PRIMARY KEY, TypeParam int, LabelCol varchar,
  LabelName varchar, ToolTip varchar, DisplayIndex int DEFAULT 0, WidthColumn int, Visible int DEFAULT 1,
  DataType varchar, Frozen int DEFAULT 0, FolderIndex int DEFAULT 0, params varchar, refVer int DEFAULT 0);
CREATE TABLE IF NOT EXISTS TYPEPARAM (id INTEGER PRIMARY KEY, DTYID int, TypeParam int, LabelCol varchar,
  LabelName varchar, ToolTip varchar, DisplayIndex int DEFAULT 0, WidthColumn int, Visible int DEFAULT 1,
  DataType varchar, Frozen int DEFAULT 0, FolderIndex int DEFAULT 0);
CREATE TABLE IF NOT EXISTS dbParamTableName (id INTEGER PRIMARY KEY, dbDocSub1ColName int, TypeParam int,
  LabelCol varchar, LabelName varchar, ToolTip varchar, DisplayIndex int DEFAULT 0, WidthColumn int,
  Visible int DEFAULT 1, DataType varchar, Frozen int DEFAULT 0, FolderIndex int DEFAULT 0);
CREATE TABLE IF NOT EXISTS docFileParam (id INTEGER PRIMARY KEY, dbDocParamType int, TypeParam int,
  LabelCol varchar, LabelName varchar, ToolTip varchar, DisplayIndex int DEFAULT 0, WidthColumn int,
  Visible int DEFAULT 1, DataType varchar, Frozen int DEFAULT 0, FolderIndex int DEFAULT 0);

-- Counts by choice (DocChoice, DataDocCountFull).
CREATE TABLE IF NOT EXISTS DOCTYPE (IDTDOC int, TEXT varchar, MODE int DEFAULT 0);
CREATE TABLE IF NOT EXISTS DOC (ID INTEGER PRIMARY KEY, IDTDOC int, TEXT varchar, MODE int DEFAULT 1,
  DT_ID int, E_ID int, C_ID int, DD_TYPE_ID int, DC1_ID int, DC2_ID int, DATE02 varchar);
CREATE TABLE IF NOT EXISTS CONTACT (IDCT int, TEXT varchar);
CREATE TABLE IF NOT EXISTS DOC_VERSION (ID int, IS_CURRENT int DEFAULT 1);

-- Profiles (DataPU, DataPUDoc).
CREATE TABLE IF NOT EXISTS tintegrationpu (iPU INTEGER PRIMARY KEY);
CREATE TABLE IF NOT EXISTS puDocument (id INTEGER PRIMARY KEY, idPU int, idTPU int, idDocument int, idTEntity int,
  idEntity int, idContact int, idDocType int, idDocClass1 int, idDocClass2 int, typeDoc varchar,
  typeDocument varchar);
CREATE TABLE IF NOT EXISTS TPU (idtmp int, num varchar);
CREATE TABLE IF NOT EXISTS TPUDoc (iddoc int, numdoc varchar);

-- Import staging (DataDocFileTemp, DataConst.dbBase64).
CREATE TABLE IF NOT EXISTS docFileTemp (idTDocFileTemp INTEGER PRIMARY KEY, idTLogin int, changeUsed int,
  idTDocFileMain int, creaDate varchar, updateDate varchar, fileType int, docFileNiv int, fileName varchar,
  Url varchar, Sender varchar, Recipient varchar, Notes varchar, importState int, bFirstPageImg blob,
  docFileText varchar, bDocFile blob, bDocFilePdf blob);
CREATE TABLE IF NOT EXISTS docFileMain (idTDocFileMain INTEGER PRIMARY KEY, idTLogin int, changeUsed int);
CREATE TABLE IF NOT EXISTS docFileLink (idTDocFileMain int, idTDocFileTemp int);
CREATE TABLE IF NOT EXISTS docFileLinkType (docFileLinkType varchar, idTdocFileTemp int);
CREATE TABLE IF NOT EXISTS mcIndex (Src varchar, Var varchar);
CREATE TABLE IF NOT EXISTS TDocFileTmp (pathfile varchar, iddoc int, Used int DEFAULT 0);
CREATE TABLE IF NOT EXISTS TDocFileTmpimg (pathimg varchar, pathfile varchar);
CREATE TABLE IF NOT EXISTS TDocFileTmppdf (pathimg varchar, pathfile varchar);

-- Mail (DataMail, DataBaseUpdate).
CREATE TABLE IF NOT EXISTS mail (MsgUniqueId varchar PRIMARY KEY, MsgFolder varchar, MsgSeqNum int,
  MsgId varchar, MsgFrom varchar, MsgTo varchar, MsgSubject varchar, MsgDate datetime, MsgIsRead int);
CREATE TABLE IF NOT EXISTS TMail (idMail int PRIMARY KEY NOT NULL, idMailParent int, denv datetime,
  Subject varchar, Isread int DEFAULT 1, Mime varchar, Mfrom varchar, Id varchar, TmpPart int DEFAULT -1,
  MessageId varchar, TypeParam int);
CREATE TABLE IF NOT EXISTS TMailTypeParam (label int PRIMARY KEY NOT NULL, labelI18n varchar, typeParam int,
  params varchar);

-- Keywords (DataMc, DataSearchMc).
CREATE TABLE IF NOT EXISTS Op (id_Mc INTEGER PRIMARY KEY, Mc varchar);
