CREATE TABLE [dbo].[isiPicking5_DocLotesSerie](
	[Id] [int] IDENTITY(1,1) NOT NULL,
	[Pic_Id] [nvarchar](50) NOT NULL,
	[Linha_Id] [int] NULL,
	[NossoLote] [nvarchar](50) NULL,
	[VossoLote] [nvarchar](50) NULL,
	[NumeroSerie] [nvarchar](50) NULL,
	[DataValidade] [datetime] NULL,
	[Qtd] [float] NULL,
	[Existencia] [float] NULL,
 CONSTRAINT [PK_isiPicking5_DocLotesSerie] PRIMARY KEY CLUSTERED 
(
	[Id] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
