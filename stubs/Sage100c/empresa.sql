-- Stands in for the company database of the ERP (Sage 100c): the ERP tables that the suite reads
-- (and that the Sage 100c API writes), with the columns the code uses and a few sample rows.
-- Plain T-SQL; batches are separated by lines that are exactly GO. Loaded into a new catalog by the
-- tests (tests/Common/SqlStandIn.vb) and by the README's command. The isiPicking5_* tables are not
-- here: part 005's Scripts/TBnnnn.sql create them.

-- Articles
CREATE TABLE [dbo].[ARTIGOS] (
    [CODIGO] nvarchar(15) NOT NULL PRIMARY KEY,
    [NOME] nvarchar(60) NULL,
    [UNBASE] nvarchar(5) NULL,
    [UNEMBAL] nvarchar(5) NULL,
    [UNTRANSP] nvarchar(5) NULL,
    [FACTEMB] float NULL,
    [FACTTRP] float NULL,
    [GRUPO] nvarchar(10) NULL,
    [FAMILIA] nvarchar(10) NULL,
    [SUBFAMIL] nvarchar(10) NULL,
    [CTRSTOCK] smallint NULL,
    [INACTIVO] smallint NULL,
    [ULTPRCOM] float NULL,
    [PVP1] float NULL,
    [TAXAIVA] float NULL
)
GO
-- Warehouses (TIPO 0 = real, -1 = virtual)
CREATE TABLE [dbo].[ARMAZENS] (
    [CODIGO] nvarchar(6) NOT NULL PRIMARY KEY,
    [NOME] nvarchar(60) NULL,
    [INACTIVO] smallint NULL,
    [TIPO] smallint NULL
)
GO
-- Stock per article and warehouse
CREATE TABLE [dbo].[ARTARM] (
    [ARTIGO] nvarchar(15) NOT NULL,
    [ARMAZEM] nvarchar(6) NOT NULL,
    [EXISTENC] float NULL,
    [VLREXIST] float NULL,
    [PRCCTMED] float NULL,
    [LOCAL] nvarchar(20) NULL,
    [DATCONTG] datetime NULL
)
GO
-- Lots per article and warehouse
CREATE TABLE [dbo].[ARTLOT] (
    [ARTIGO] nvarchar(15) NOT NULL,
    [ARMAZEM] nvarchar(6) NOT NULL,
    [CODLOTE] nvarchar(16) NOT NULL,
    [VOSSLOTE] nvarchar(25) NULL,
    [DATAVAL] datetime NULL,
    [QTDINICI] float NULL,
    [QTDSID] float NULL
)
GO
-- Serial numbers in stock
CREATE TABLE [dbo].[NSEREXIS] (
    [ARTIGO] nvarchar(15) NOT NULL,
    [ARMAZEM] nvarchar(6) NOT NULL,
    [NUMSER] nvarchar(20) NOT NULL
)
GO
-- Groups, families, subfamilies
CREATE TABLE [dbo].[GRUPOS] (
    [COD] nvarchar(10) NOT NULL PRIMARY KEY,
    [DESCR] nvarchar(60) NULL
)
GO
CREATE TABLE [dbo].[FAMILIA] (
    [COD] nvarchar(10) NOT NULL,
    [DESCR] nvarchar(60) NULL,
    [GRUPO] nvarchar(10) NULL
)
GO
CREATE TABLE [dbo].[SUBFAMIL] (
    [COD] nvarchar(10) NOT NULL,
    [DESCR] nvarchar(60) NULL,
    [GRUPO] nvarchar(10) NULL,
    [FAMILIA] nvarchar(10) NULL
)
GO
-- Customers
CREATE TABLE [dbo].[CLIENTES] (
    [CODIGO] nvarchar(15) NOT NULL PRIMARY KEY,
    [NOME] nvarchar(60) NULL,
    [NCONTRIB] nvarchar(20) NULL,
    [VENDEDOR] nvarchar(10) NULL,
    [MOEDA] nvarchar(3) NULL,
    [REGIVA] nvarchar(3) NULL,
    [DESCCOMP] float NULL,
    [GRUPO_EMPRESA] nvarchar(20) NULL,
    [LOCALIDA] nvarchar(40) NULL,
    [INACTIVO] smallint NULL
)
GO
-- Suppliers
CREATE TABLE [dbo].[FORNEC] (
    [CODIGO] nvarchar(15) NOT NULL PRIMARY KEY,
    [NOME] nvarchar(60) NULL,
    [NCONTRIB] nvarchar(20) NULL,
    [MOEDA] nvarchar(3) NULL,
    [REGIVA] nvarchar(3) NULL,
    [DESCCOM] float NULL,
    [LOCALIDA] nvarchar(40) NULL,
    [INACTIVO] smallint NULL
)
GO
-- Sectors
CREATE TABLE [dbo].[SECTORES] (
    [CODIGO] nvarchar(10) NOT NULL PRIMARY KEY,
    [DESCR] nvarchar(60) NULL,
    [LOCALIDA] nvarchar(40) NULL
)
GO
-- Currencies (FTEURO = exchange factor to the euro)
CREATE TABLE [dbo].[MOEDAS] (
    [CODIGO] nvarchar(3) NOT NULL PRIMARY KEY,
    [DESCR] nvarchar(40) NULL,
    [FTEURO] float NULL
)
GO
-- Document types. TPFSTC: 0 no stock, 1 stock in, 2 stock out, 3 transfer.
-- ENTIDADE: 1 supplier, 2 customer, 3 none (inventory), 4 warehouse/sector. AREAG: area (1 sales, 2 purchases, 4 stock).
CREATE TABLE [dbo].[TPDOC] (
    [CODIGO] nvarchar(3) NOT NULL PRIMARY KEY,
    [DESCR] nvarchar(60) NULL,
    [ENTIDADE] smallint NULL,
    [TPOPER] smallint NULL,
    [AREAG] smallint NULL,
    [TPFSTC] smallint NULL,
    [EMISSAO1] nvarchar(60) NULL,
    [NRVIAS_MODELO_1] smallint NULL
)
GO
-- Series per document type
CREATE TABLE [dbo].[NOMSERIE] (
    [TIPODOC] nvarchar(3) NOT NULL,
    [SERIE] smallint NOT NULL,
    [DESCR] nvarchar(60) NULL
)
GO
-- Company parameters of the application (TIPOPCM 1 = average cost per warehouse)
CREATE TABLE [dbo].[PARAMEMP] (
    [EMPRESA] nvarchar(10) NOT NULL,
    [TIPOPCM] smallint NULL
)
GO
-- General sales conditions (discount text per letter A-D, by group/family, in force from ENTVIGOR)
CREATE TABLE [dbo].[CONDVEND] (
    [ENTVIGOR] datetime NOT NULL,
    [GRUPO] nvarchar(10) NULL,
    [FAMILIA] nvarchar(10) NULL,
    [A] nvarchar(20) NULL,
    [B] nvarchar(20) NULL,
    [C] nvarchar(20) NULL,
    [D] nvarchar(20) NULL
)
GO
-- Sales conditions per customer
CREATE TABLE [dbo].[CONDVCLI] (
    [CLIENTE] nvarchar(15) NOT NULL,
    [GRUPO] nvarchar(10) NULL,
    [FAMILIA] nvarchar(10) NULL,
    [REFER] nvarchar(15) NULL,
    [LETRA] nvarchar(1) NULL,
    [PERC] nvarchar(20) NULL
)
GO
-- Commercial documents: header (key TPDOC, SERIE, NNUMDOC, ANO)
CREATE TABLE [dbo].[DOCGCCAB] (
    [TPDOC] nvarchar(3) NOT NULL,
    [SERIE] smallint NOT NULL,
    [NNUMDOC] int NOT NULL,
    [ANO] smallint NOT NULL,
    [DATA] datetime NULL,
    [TPTERC] smallint NULL,
    [TERCEIRO] nvarchar(15) NULL,
    [SECTOR] nvarchar(10) NULL,
    [TIPOMOV] nvarchar(1) NULL,
    [CDPOSTDSG] nvarchar(20) NULL,
    [LOCALCG] nvarchar(40) NULL,
    [MORADADSG] nvarchar(100) NULL,
    [LOCALDSG] nvarchar(40) NULL,
    [PAISDSG] nvarchar(40) NULL,
    [OBSERV] nvarchar(max) NULL,
    [ONDECOBR] nvarchar(100) NULL,
    [ONDEENTR] nvarchar(100) NULL,
    [ONDEENV] nvarchar(100) NULL,
    [MOEDA] nvarchar(3) NULL,
    [CAMBIO] float NULL,
    [RGIVA] nvarchar(3) NULL,
    [VNUMDOC] nvarchar(30) NULL,
    [DESCCAB] float NULL,
    [VENDEDOR] nvarchar(10) NULL,
    [NCONTRIB] nvarchar(20) NULL,
    [DTCARGA] nvarchar(10) NULL,
    [HRCARGA] nvarchar(5) NULL,
    [IVAINC] smallint NULL,
    [TPPRECO] smallint NULL,
    [MATRICUL] nvarchar(20) NULL,
    [MATRICULREBOQ] nvarchar(20) NULL,
    [TRANSP] nvarchar(20) NULL,
    [EXPEDIR] nvarchar(20) NULL,
    [MODOPGT] nvarchar(10) NULL,
    [PRAZOPGT] nvarchar(10) NULL,
    [PROCESSO] nvarchar(20) NULL,
    [DOCREFNUMBERCODE_ORIGINAL] nvarchar(60) NULL,
    [DOCREFNUMBER_ORIGINAL] nvarchar(60) NULL,
    [FEGLNEMPRESA] nvarchar(20) NULL,
    [FEIDDEPTERCEIRO] nvarchar(20) NULL,
    [FETPDOCOUTRO] nvarchar(20) NULL,
    [DTPRESTACAO] nvarchar(10) NULL,
    [REASON] nvarchar(100) NULL,
    [REFERENCE] nvarchar(100) NULL,
    [FINALIZA] smallint NULL,
    [GERACTB] smallint NULL,
    [ORIGEM] smallint NULL,
    [ESTADO] smallint NULL,
    [HASHSIGN] nvarchar(200) NULL
)
GO
-- Commercial documents: lines (key TPDOCUM, SERIE, NNUMDOC, ANO, NUMLINHA).
-- TPLINHA 1 article, 2 component, 4 comment. QUANTSAT = quantity already satisfied by later documents.
CREATE TABLE [dbo].[DOCGCLIN] (
    [TPDOCUM] nvarchar(3) NOT NULL,
    [SERIE] smallint NOT NULL,
    [NNUMDOC] int NOT NULL,
    [ANO] smallint NOT NULL,
    [NUMLINHA] int NOT NULL,
    [TPLINHA] smallint NULL,
    [ARTIGO] nvarchar(15) NULL,
    [DESCR] nvarchar(100) NULL,
    [ARMAZEM] nvarchar(6) NULL,
    [UNIDADE] nvarchar(5) NULL,
    [QUANT] float NULL,
    [QUANTSAT] float NULL,
    [PRUNIT] float NULL,
    [DESCONTO] nvarchar(20) NULL,
    [TAXADESC] float NULL,
    [TAXAIVA] float NULL,
    [LINHAREL] int NULL,
    [ORDOC] nvarchar(3) NULL,
    [ORSERIE] smallint NULL,
    [ORNUM] int NULL,
    [ORANO] smallint NULL,
    [ORLIN] int NULL,
    [LOTE] nvarchar(16) NULL,
    [VOSSLOTE] nvarchar(25) NULL,
    [NUMSERIE] nvarchar(20) NULL,
    [DATAVAL] nvarchar(10) NULL
)
GO
-- Commercial documents: header free fields (key TIPODOC, SERIE, NDOC, ANO)
CREATE TABLE [dbo].[DOCGCCABCPLIV] (
    [TIPODOC] nvarchar(3) NOT NULL,
    [SERIE] smallint NOT NULL,
    [NDOC] int NOT NULL,
    [ANO] smallint NOT NULL,
    [CPLIVRE1] nvarchar(60) NULL,
    [CPLIVRE2] nvarchar(60) NULL,
    [CPLIVRE3] nvarchar(60) NULL
)
GO
-- Requisitions: header
CREATE TABLE [dbo].[REQCAB] (
    [TPDOC] nvarchar(3) NOT NULL,
    [SERIE] smallint NOT NULL,
    [NNUMDOC] int NOT NULL,
    [ANO] smallint NOT NULL,
    [DATA] datetime NULL
)
GO
-- Print queue read by the document print models (one row per copy)
CREATE TABLE [dbo].[IMPRESSA] (
    [CHAVE] int NOT NULL,
    [UTILIZ] nvarchar(20) NULL,
    [TPDOC] nvarchar(3) NULL,
    [ANO] smallint NULL,
    [SERIE] smallint NULL,
    [NNUMDOC] int NULL,
    [VIA] smallint NULL,
    [HASH] nvarchar(10) NULL
)
GO

-- Sample rows
INSERT INTO [ARMAZENS] ([CODIGO], [NOME], [INACTIVO], [TIPO]) VALUES ('A1', 'Armazém central', 0, 0);
INSERT INTO [ARMAZENS] ([CODIGO], [NOME], [INACTIVO], [TIPO]) VALUES ('A2', 'Armazém loja', 0, 0);
INSERT INTO [ARMAZENS] ([CODIGO], [NOME], [INACTIVO], [TIPO]) VALUES ('AV', 'Armazém virtual', 0, -1);
GO
INSERT INTO [GRUPOS] ([COD], [DESCR]) VALUES ('G1', 'Ferragens');
INSERT INTO [GRUPOS] ([COD], [DESCR]) VALUES ('G2', 'Tintas');
INSERT INTO [FAMILIA] ([COD], [DESCR], [GRUPO]) VALUES ('F1', 'Parafusos', 'G1');
INSERT INTO [FAMILIA] ([COD], [DESCR], [GRUPO]) VALUES ('F2', 'Esmaltes', 'G2');
INSERT INTO [SUBFAMIL] ([COD], [DESCR], [GRUPO], [FAMILIA]) VALUES ('S1', 'Inox', 'G1', 'F1');
GO
INSERT INTO [ARTIGOS] ([CODIGO], [NOME], [UNBASE], [UNEMBAL], [UNTRANSP], [FACTEMB], [FACTTRP], [GRUPO], [FAMILIA], [SUBFAMIL], [CTRSTOCK], [INACTIVO], [ULTPRCOM], [PVP1], [TAXAIVA]) VALUES ('A001', 'Parafuso inox 5mm', 'UN', 'CX', 'PAL', 100, 5000, 'G1', 'F1', 'S1', -1, 0, 0.05, 0.10, 23);
INSERT INTO [ARTIGOS] ([CODIGO], [NOME], [UNBASE], [UNEMBAL], [UNTRANSP], [FACTEMB], [FACTTRP], [GRUPO], [FAMILIA], [SUBFAMIL], [CTRSTOCK], [INACTIVO], [ULTPRCOM], [PVP1], [TAXAIVA]) VALUES ('A002', 'Esmalte branco 1L', 'UN', 'CX', 'PAL', 6, 240, 'G2', 'F2', '', -1, 0, 4.50, 8.90, 23);
INSERT INTO [ARTIGOS] ([CODIGO], [NOME], [UNBASE], [UNEMBAL], [UNTRANSP], [FACTEMB], [FACTTRP], [GRUPO], [FAMILIA], [SUBFAMIL], [CTRSTOCK], [INACTIVO], [ULTPRCOM], [PVP1], [TAXAIVA]) VALUES ('A003', 'Esmalte preto 1L', 'UN', 'CX', 'PAL', 6, 240, 'G2', 'F2', '', -1, 0, 4.50, 8.90, 23);
INSERT INTO [ARTIGOS] ([CODIGO], [NOME], [UNBASE], [UNEMBAL], [UNTRANSP], [FACTEMB], [FACTTRP], [GRUPO], [FAMILIA], [SUBFAMIL], [CTRSTOCK], [INACTIVO], [ULTPRCOM], [PVP1], [TAXAIVA]) VALUES ('S001', 'Serviço de montagem', 'UN', '', '', 1, 1, 'G1', 'F1', '', 0, 0, 0, 25, 23);
INSERT INTO [ARTIGOS] ([CODIGO], [NOME], [UNBASE], [UNEMBAL], [UNTRANSP], [FACTEMB], [FACTTRP], [GRUPO], [FAMILIA], [SUBFAMIL], [CTRSTOCK], [INACTIVO], [ULTPRCOM], [PVP1], [TAXAIVA]) VALUES ('L001', 'Cola em lote', 'UN', 'CX', 'PAL', 12, 480, 'G1', 'F1', '', -1, 0, 2.00, 3.50, 23);
GO
INSERT INTO [ARTARM] ([ARTIGO], [ARMAZEM], [EXISTENC], [VLREXIST], [PRCCTMED], [LOCAL], [DATCONTG]) VALUES ('A001', 'A1', 1000, 50, 0.05, 'P01', NULL);
INSERT INTO [ARTARM] ([ARTIGO], [ARMAZEM], [EXISTENC], [VLREXIST], [PRCCTMED], [LOCAL], [DATCONTG]) VALUES ('A002', 'A1', 40, 180, 4.50, 'P02', NULL);
INSERT INTO [ARTARM] ([ARTIGO], [ARMAZEM], [EXISTENC], [VLREXIST], [PRCCTMED], [LOCAL], [DATCONTG]) VALUES ('A003', 'A1', 2, 9, 4.50, 'P03', NULL);
INSERT INTO [ARTARM] ([ARTIGO], [ARMAZEM], [EXISTENC], [VLREXIST], [PRCCTMED], [LOCAL], [DATCONTG]) VALUES ('A001', 'A2', 200, 10, 0.05, 'L01', NULL);
INSERT INTO [ARTARM] ([ARTIGO], [ARMAZEM], [EXISTENC], [VLREXIST], [PRCCTMED], [LOCAL], [DATCONTG]) VALUES ('L001', 'A1', 30, 60, 2.00, 'P04', NULL);
GO
INSERT INTO [ARTLOT] ([ARTIGO], [ARMAZEM], [CODLOTE], [VOSSLOTE], [DATAVAL], [QTDINICI], [QTDSID]) VALUES ('L001', 'A1', 'LT01', 'VL01', '2027-06-30', 20, 0);
INSERT INTO [ARTLOT] ([ARTIGO], [ARMAZEM], [CODLOTE], [VOSSLOTE], [DATAVAL], [QTDINICI], [QTDSID]) VALUES ('L001', 'A1', 'LT02', 'VL02', '2027-12-31', 15, 5);
INSERT INTO [NSEREXIS] ([ARTIGO], [ARMAZEM], [NUMSER]) VALUES ('A002', 'A1', 'SN0001');
GO
INSERT INTO [CLIENTES] ([CODIGO], [NOME], [NCONTRIB], [VENDEDOR], [MOEDA], [REGIVA], [DESCCOMP], [GRUPO_EMPRESA], [LOCALIDA], [INACTIVO]) VALUES ('C001', 'Cliente Exemplo, Lda', '501234567', 'V1', 'EUR', '1', 0, 'GRP1', 'Lisboa', 0);
INSERT INTO [CLIENTES] ([CODIGO], [NOME], [NCONTRIB], [VENDEDOR], [MOEDA], [REGIVA], [DESCCOMP], [GRUPO_EMPRESA], [LOCALIDA], [INACTIVO]) VALUES ('C002', 'Loja do Porto', '502345678', 'V2', 'EUR', '1', 5, '', 'Porto', 0);
INSERT INTO [FORNEC] ([CODIGO], [NOME], [NCONTRIB], [MOEDA], [REGIVA], [DESCCOM], [LOCALIDA], [INACTIVO]) VALUES ('F001', 'Fornecedor Exemplo, SA', '503456789', 'EUR', '1', 2, 'Braga', 0);
INSERT INTO [SECTORES] ([CODIGO], [DESCR], [LOCALIDA]) VALUES ('S01', 'Expedição', 'Lisboa');
INSERT INTO [SECTORES] ([CODIGO], [DESCR], [LOCALIDA]) VALUES ('S02', 'Loja', 'Porto');
INSERT INTO [MOEDAS] ([CODIGO], [DESCR], [FTEURO]) VALUES ('EUR', 'Euro', 1);
INSERT INTO [MOEDAS] ([CODIGO], [DESCR], [FTEURO]) VALUES ('USD', 'Dólar', 0.92);
INSERT INTO [PARAMEMP] ([EMPRESA], [TIPOPCM]) VALUES ('EMP1', 0);
GO
INSERT INTO [TPDOC] ([CODIGO], [DESCR], [ENTIDADE], [TPOPER], [AREAG], [TPFSTC], [EMISSAO1], [NRVIAS_MODELO_1]) VALUES ('ECL', 'Encomenda de cliente', 2, 1, 1, 0, 'ECL.rpt', 1);
INSERT INTO [TPDOC] ([CODIGO], [DESCR], [ENTIDADE], [TPOPER], [AREAG], [TPFSTC], [EMISSAO1], [NRVIAS_MODELO_1]) VALUES ('GR', 'Guia de remessa', 2, 2, 1, 2, 'GR.rpt', 2);
INSERT INTO [TPDOC] ([CODIGO], [DESCR], [ENTIDADE], [TPOPER], [AREAG], [TPFSTC], [EMISSAO1], [NRVIAS_MODELO_1]) VALUES ('FA', 'Factura', 2, 2, 1, 2, 'FA.rpt', 1);
INSERT INTO [TPDOC] ([CODIGO], [DESCR], [ENTIDADE], [TPOPER], [AREAG], [TPFSTC], [EMISSAO1], [NRVIAS_MODELO_1]) VALUES ('EFO', 'Encomenda a fornecedor', 1, 1, 2, 0, 'EFO.rpt', 1);
INSERT INTO [TPDOC] ([CODIGO], [DESCR], [ENTIDADE], [TPOPER], [AREAG], [TPFSTC], [EMISSAO1], [NRVIAS_MODELO_1]) VALUES ('GRF', 'Guia de recepção', 1, 2, 2, 1, 'GRF.rpt', 1);
INSERT INTO [TPDOC] ([CODIGO], [DESCR], [ENTIDADE], [TPOPER], [AREAG], [TPFSTC], [EMISSAO1], [NRVIAS_MODELO_1]) VALUES ('GT', 'Guia de transferência', 4, 4, 4, 3, 'GT.rpt', 1);
INSERT INTO [TPDOC] ([CODIGO], [DESCR], [ENTIDADE], [TPOPER], [AREAG], [TPFSTC], [EMISSAO1], [NRVIAS_MODELO_1]) VALUES ('II', 'Inventário inicial', 3, 3, 4, 1, 'II.rpt', 1);
INSERT INTO [TPDOC] ([CODIGO], [DESCR], [ENTIDADE], [TPOPER], [AREAG], [TPFSTC], [EMISSAO1], [NRVIAS_MODELO_1]) VALUES ('ACS', 'Acerto de stock (saída)', 3, 3, 4, 2, 'ACS.rpt', 1);
INSERT INTO [TPDOC] ([CODIGO], [DESCR], [ENTIDADE], [TPOPER], [AREAG], [TPFSTC], [EMISSAO1], [NRVIAS_MODELO_1]) VALUES ('ACE', 'Acerto de stock (entrada)', 3, 3, 4, 1, 'ACE.rpt', 1);
INSERT INTO [TPDOC] ([CODIGO], [DESCR], [ENTIDADE], [TPOPER], [AREAG], [TPFSTC], [EMISSAO1], [NRVIAS_MODELO_1]) VALUES ('REQ', 'Requisição interna', 4, 1, 4, 0, 'REQ.rpt', 1);
GO
INSERT INTO [NOMSERIE] ([TIPODOC], [SERIE], [DESCR]) VALUES ('ECL', 1, 'Série 1');
INSERT INTO [NOMSERIE] ([TIPODOC], [SERIE], [DESCR]) VALUES ('GR', 1, 'Série 1');
INSERT INTO [NOMSERIE] ([TIPODOC], [SERIE], [DESCR]) VALUES ('GR', 2, 'Série 2');
INSERT INTO [NOMSERIE] ([TIPODOC], [SERIE], [DESCR]) VALUES ('FA', 1, 'Série 1');
INSERT INTO [NOMSERIE] ([TIPODOC], [SERIE], [DESCR]) VALUES ('EFO', 1, 'Série 1');
INSERT INTO [NOMSERIE] ([TIPODOC], [SERIE], [DESCR]) VALUES ('GRF', 1, 'Série 1');
INSERT INTO [NOMSERIE] ([TIPODOC], [SERIE], [DESCR]) VALUES ('GT', 1, 'Série 1');
INSERT INTO [NOMSERIE] ([TIPODOC], [SERIE], [DESCR]) VALUES ('II', 1, 'Série 1');
INSERT INTO [NOMSERIE] ([TIPODOC], [SERIE], [DESCR]) VALUES ('ACS', 1, 'Série 1');
INSERT INTO [NOMSERIE] ([TIPODOC], [SERIE], [DESCR]) VALUES ('ACE', 1, 'Série 1');
INSERT INTO [NOMSERIE] ([TIPODOC], [SERIE], [DESCR]) VALUES ('REQ', 1, 'Série 1');
GO
INSERT INTO [CONDVEND] ([ENTVIGOR], [GRUPO], [FAMILIA], [A], [B], [C], [D]) VALUES ('2024-01-01', 'G1', 'F1', '10', '10+5', '15', '20');
INSERT INTO [CONDVEND] ([ENTVIGOR], [GRUPO], [FAMILIA], [A], [B], [C], [D]) VALUES ('2025-01-01', 'G1', 'F1', '12', '12+5', '18', '25');
INSERT INTO [CONDVCLI] ([CLIENTE], [GRUPO], [FAMILIA], [REFER], [LETRA], [PERC]) VALUES ('C001', 'G1', 'F1', '', 'B', '');
INSERT INTO [CONDVCLI] ([CLIENTE], [GRUPO], [FAMILIA], [REFER], [LETRA], [PERC]) VALUES ('C002', 'G2', 'F2', '', '', '7');
GO
-- One existing customer order (ECL 1/1/2026) with two article lines, usable as an origin document
INSERT INTO [DOCGCCAB] ([TPDOC], [SERIE], [NNUMDOC], [ANO], [DATA], [TPTERC], [TERCEIRO], [SECTOR], [TIPOMOV], [CDPOSTDSG], [LOCALCG], [MORADADSG], [LOCALDSG], [PAISDSG], [OBSERV], [ONDECOBR], [ONDEENTR], [ONDEENV], [MOEDA], [CAMBIO], [RGIVA], [VNUMDOC], [DESCCAB], [VENDEDOR], [NCONTRIB], [DTCARGA], [HRCARGA], [IVAINC], [TPPRECO], [MATRICUL], [MATRICULREBOQ], [TRANSP], [EXPEDIR], [MODOPGT], [PRAZOPGT], [PROCESSO], [DOCREFNUMBERCODE_ORIGINAL], [DOCREFNUMBER_ORIGINAL], [FEGLNEMPRESA], [FEIDDEPTERCEIRO], [FETPDOCOUTRO], [DTPRESTACAO], [REASON], [REFERENCE], [FINALIZA], [GERACTB], [ORIGEM], [ESTADO], [HASHSIGN]) VALUES ('ECL', 1, 1, 2026, '2026-03-02', 2, 'C001', 'S01', 'S', '1000-001', 'Lisboa', 'Rua Exemplo 1', 'Lisboa', 'Portugal', 'Entregar de manhã', '', 'Rua Exemplo 1', 'Rua Exemplo 1', 'EUR', 1, '1', 'PO-778', 0, 'V1', '501234567', '02-03-2026', '10:00', 0, 6, '', '', '', '', 'TRF', '30', '', '', '', '', '', '', '', '', '', 1, 0, 0, 0, 'ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789');
INSERT INTO [DOCGCLIN] ([TPDOCUM], [SERIE], [NNUMDOC], [ANO], [NUMLINHA], [TPLINHA], [ARTIGO], [DESCR], [ARMAZEM], [UNIDADE], [QUANT], [QUANTSAT], [PRUNIT], [DESCONTO], [TAXADESC], [TAXAIVA], [LINHAREL], [ORDOC], [ORSERIE], [ORNUM], [ORANO], [ORLIN], [LOTE], [VOSSLOTE], [NUMSERIE], [DATAVAL]) VALUES ('ECL', 1, 1, 2026, 1, 1, 'A001', 'Parafuso inox 5mm', 'A1', 'UN', 100, 0, 0.10, '', 0, 23, 0, '', 0, 0, 0, 0, '', '', '', '');
INSERT INTO [DOCGCLIN] ([TPDOCUM], [SERIE], [NNUMDOC], [ANO], [NUMLINHA], [TPLINHA], [ARTIGO], [DESCR], [ARMAZEM], [UNIDADE], [QUANT], [QUANTSAT], [PRUNIT], [DESCONTO], [TAXADESC], [TAXAIVA], [LINHAREL], [ORDOC], [ORSERIE], [ORNUM], [ORANO], [ORLIN], [LOTE], [VOSSLOTE], [NUMSERIE], [DATAVAL]) VALUES ('ECL', 1, 1, 2026, 2, 1, 'A002', 'Esmalte branco 1L', 'A1', 'UN', 10, 0, 8.90, '', 0, 23, 0, '', 0, 0, 0, 0, '', '', '', '');
INSERT INTO [DOCGCCABCPLIV] ([TIPODOC], [SERIE], [NDOC], [ANO], [CPLIVRE1], [CPLIVRE2], [CPLIVRE3]) VALUES ('ECL', 1, 1, 2026, 'Cais 3', 'Urgente', '');
INSERT INTO [REQCAB] ([TPDOC], [SERIE], [NNUMDOC], [ANO], [DATA]) VALUES ('REQ', 1, 1, 2026, '2026-02-15');
GO
