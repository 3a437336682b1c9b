CREATE TABLE [dbo].[isiPicking5_Operacoes](
	[CodOper] [int] NOT NULL,
	[Nome] [nvarchar](50) NULL,
 CONSTRAINT [PK_isiPicking5_Operacoes] PRIMARY KEY CLUSTERED 
(
	[CodOper] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
INSERT INTO [dbo].[isiPicking5_Operacoes] ([CodOper], [Nome]) VALUES (10, N'Receção de fornecedor')
GO
INSERT INTO [dbo].[isiPicking5_Operacoes] ([CodOper], [Nome]) VALUES (20, N'Expedição para cliente')
GO
INSERT INTO [dbo].[isiPicking5_Operacoes] ([CodOper], [Nome]) VALUES (40, N'Rateio')
GO
INSERT INTO [dbo].[isiPicking5_Operacoes] ([CodOper], [Nome]) VALUES (41, N'Transferência entre armazéns')
GO
INSERT INTO [dbo].[isiPicking5_Operacoes] ([CodOper], [Nome]) VALUES (50, N'Inventário')
GO
INSERT INTO [dbo].[isiPicking5_Operacoes] ([CodOper], [Nome]) VALUES (60, N'Consulta de artigos')
GO
