-- Sample data for trying the program against the SQL Server stand-in; run after the schema
-- (Lorvavex.sql). Each block is its own part and runs only over a database that lacks it.

-- Excel import with a common template (options DEA and DEB): the configuration book
-- CONFIGIMPORTEXCEL (9001) holds the prompts of each template; prompt "Sucursal" of the sample
-- template "Ventas" (9001) takes its valid values from the book SUCURSALES (9002) through help 9001.
SET IDENTITY_INSERT dbCONF_BLOQ ON;
IF NOT EXISTS (SELECT 1 FROM dbCONF_BLOQ WHERE CVE_BLOQ = 9001)
INSERT INTO dbCONF_BLOQ (CVE_BLOQ, CVE_DOC, DES_BLOQ, FOL_ACT, EXCEL) VALUES (9001, 0, 'CONFIGIMPORTEXCEL', 0, 0)
IF NOT EXISTS (SELECT 1 FROM dbCONF_BLOQ WHERE CVE_BLOQ = 9002)
INSERT INTO dbCONF_BLOQ (CVE_BLOQ, CVE_DOC, DES_BLOQ, FOL_ACT, EXCEL) VALUES (9002, 0, 'SUCURSALES', 3, 0)
SET IDENTITY_INSERT dbCONF_BLOQ OFF;
GO
IF NOT EXISTS (SELECT 1 FROM dbMAESTRA WHERE CVE_BLOQ = 9001)
INSERT INTO dbMAESTRA (CVE_BLOQ, ID_DOC, TAB_ENC, TAB_DET) VALUES (9001, 0, 'dbENC9001', 'dbDET9001')
GO
IF NOT EXISTS (SELECT 1 FROM dbMAESTRA WHERE CVE_BLOQ = 9002)
INSERT INTO dbMAESTRA (CVE_BLOQ, ID_DOC, TAB_ENC, TAB_DET) VALUES (9002, 0, 'dbENC9002', 'dbDET9002')
GO
IF OBJECT_ID('dbENC9001') IS NULL
CREATE TABLE dbENC9001 (cve_enc int IDENTITY(1,1) NOT NULL, num_doc int NULL, cve_bloq int NULL, ID_DOC int NOT NULL, LISTORDER int NOT NULL, PROMPT varchar(50) NOT NULL, HELPID int NOT NULL)
GO
IF OBJECT_ID('dbENC9002') IS NULL
CREATE TABLE dbENC9002 (cve_enc int IDENTITY(1,1) NOT NULL, num_doc int NULL, cve_bloq int NULL, CLAVE varchar(10) NOT NULL, NOMBRE varchar(100) NULL)
GO
IF NOT EXISTS (SELECT 1 FROM dbENC9002)
INSERT INTO dbENC9002 (num_doc, cve_bloq, CLAVE, NOMBRE) VALUES (1, 9002, 'MTY', 'Monterrey'), (2, 9002, 'GDL', 'Guadalajara'), (3, 9002, 'CDMX', 'Ciudad de Mexico')
GO
SET IDENTITY_INSERT dbTAB_EST ON;
IF NOT EXISTS (SELECT 1 FROM dbTAB_EST WHERE ID = 9001)
INSERT INTO dbTAB_EST (ID, TABLA, CAMPO1, DESCRIPCION) VALUES (9001, 'dbENC9002', 'CLAVE', 'Sucursales')
SET IDENTITY_INSERT dbTAB_EST OFF;
GO
SET IDENTITY_INSERT dbCONF_DOC ON;
IF NOT EXISTS (SELECT 1 FROM dbCONF_DOC WHERE CVE_DOC = 9001)
INSERT INTO dbCONF_DOC (CVE_DOC, DESC_DOC) VALUES (9001, 'Ventas')
SET IDENTITY_INSERT dbCONF_DOC OFF;
GO
IF NOT EXISTS (SELECT 1 FROM dbENC9001 WHERE ID_DOC = 9001)
INSERT INTO dbENC9001 (num_doc, cve_bloq, ID_DOC, LISTORDER, PROMPT, HELPID) VALUES (1, 9001, 9001, 1, 'Sucursal', 9001)
GO
IF NOT EXISTS (SELECT 1 FROM dbExcelImportConf WHERE ID_DOC = 9001)
INSERT INTO dbExcelImportConf (CVE_BLOQ, ID_DOC, HOJA_TRABAJO, DES_BLOQ, ULT_IMPORT, ULT_ARCHIVO, INC_COL, NOM_COL, TIP_COL)
VALUES (0, 9001, 'Ventas', '', getdate(), 'Ventas.xls', 'I', 'Fecha', 'F'), (0, 9001, 'Ventas', '', getdate(), 'Ventas.xls', 'I', 'Cliente', 'T'),
       (0, 9001, 'Ventas', '', getdate(), 'Ventas.xls', 'I', 'Importe', 'N'), (0, 9001, 'Ventas', '', getdate(), 'Ventas.xls', 'I', 'Clave', 'C')
GO

-- The user demo (password demo), to log in with: ./start.sh demo demo
IF NOT EXISTS (SELECT 1 FROM dbUSUARIOS WHERE LOGIN = 'demo')
INSERT INTO dbUSUARIOS (LOGIN, PASSWORD, INICIALES) VALUES ('demo', 'demo', 'DM')
GO
