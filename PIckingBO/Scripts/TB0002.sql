CREATE TABLE [dbo].[isiPicking5_DocLin](
	[Linha_Id] [int] IDENTITY(1,1) NOT NULL,
	[Pic_Id] [nvarchar](50) NOT NULL,
	[KeyDoc] [nvarchar](50) NULL,
	[NumLinha] [int] NULL,
	[LinhaRel] [int] NULL,
	[Ordenaca] [int] NULL,
	[Or_TpDoc] [nvarchar](10) NULL,
	[Or_Serie] [nvarchar](10) NULL,
	[Or_Numero] [int] NULL,
	[Or_Ano] [int] NULL,
	[Armazem] [nvarchar](20) NULL,
	[Artigo] [nvarchar](50) NULL,
	[Nome] [nvarchar](255) NULL,
	[Unidade] [nvarchar](10) NULL,
	[PrecoUnitario] [float] NULL,
	[Qtd_Pic] [float] NULL,
	[Qtd_Nec] [float] NULL,
	[LinDescTxt] [nvarchar](50) NULL,
	[TpLinha] [int] NULL,
	[UnEmbalagem] [nvarchar](10) NULL,
	[UnTransporte] [nvarchar](10) NULL,
	[FactorEmb] [float] NULL,
	[FactorTrp] [float] NULL,
	[StockArm] [float] NULL,
	[CtrlStock] [int] NULL,
	[ArtOuDesc] [int] NULL,
	[rateio_LinId] [int] NULL,
 CONSTRAINT [PK_isiPicking5_DocLin] PRIMARY KEY CLUSTERED 
(
	[Linha_Id] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
