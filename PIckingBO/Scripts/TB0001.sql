CREATE TABLE [dbo].[isiPicking5_DocCab](
	[Pic_Id] [nvarchar](50) NOT NULL,
	[CodOper] [int] NULL,
	[Estado] [int] NULL,
	[Importar] [int] NULL,
	[DataHora] [datetime] NULL,
	[Terminal] [int] NULL,
	[CodUtil] [nvarchar](15) NULL,
	[TpMov] [nvarchar](1) NULL,
	[Tpterc] [int] NULL,
	[Terceiro] [nvarchar](20) NULL,
	[DataDoc] [datetime] NULL,
	[CabDesc] [float] NULL,
	[De_TpDoc] [nvarchar](10) NULL,
	[De_Serie] [nvarchar](10) NULL,
	[De_Sector] [nvarchar](10) NULL,
	[Finaliza] [int] NULL,
	[GeraCtb] [int] NULL,
	[Imprimir] [int] NULL,
	[Observacoes] [nvarchar](255) NULL,
	[VNUMDOC] [nvarchar](50) NULL,
	[REASON] [nvarchar](255) NULL,
	[REFERENCE] [nvarchar](255) NULL,
	[Preparacao_Id] [int] NULL,
	[IntegrResultCod] [int] NULL,
	[IntegrResultTexto] [nvarchar](1000) NULL,
	[IntegrNumDoc] [int] NULL,
	[IntegrAno] [int] NULL,
	[IntegrErro] [int] NULL,
	[IntegrDataHora] [datetime] NULL,
 CONSTRAINT [PK_isiPicking5_DocCab] PRIMARY KEY CLUSTERED 
(
	[Pic_Id] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
