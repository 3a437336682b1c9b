CREATE TABLE [dbo].[isiPicking5_OperacoesDocumentos](
	[Id] [int] IDENTITY(1,1) NOT NULL,
	[CodUtil] [nvarchar](15) NOT NULL,
	[CodOper] [int] NOT NULL,
	[Or_Sector] [nvarchar](10) NULL,
	[Or_TpDoc] [nvarchar](10) NULL,
	[Or_SERIE] [nvarchar](10) NULL,
	[De_Sector] [nvarchar](10) NULL,
	[De_TpDoc] [nvarchar](10) NULL,
	[De_SERIE] [nvarchar](10) NULL,
	[CTB] [int] NULL,
	[Imprime] [int] NULL,
	[Finaliza] [int] NULL,
 CONSTRAINT [PK_isiPicking5_OperacoesDocumentos] PRIMARY KEY CLUSTERED 
(
	[Id] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
