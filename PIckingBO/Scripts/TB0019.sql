CREATE TABLE [dbo].[isiPicking5_UtilizadoresOperacoes](
	[CodOper] [int] NOT NULL,
	[CodUtil] [nvarchar](15) NOT NULL,
	[Valor] [int] NULL,
 CONSTRAINT [PK_isiPicking5_UtilizadoresOperacoes] PRIMARY KEY CLUSTERED 
(
	[CodOper] ASC,
	[CodUtil] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
