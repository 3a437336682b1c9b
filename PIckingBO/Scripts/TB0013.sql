CREATE TABLE [dbo].[isiPicking5_OperacoesOpcoes](
	[CodOper] [int] NOT NULL,
	[Id] [int] NOT NULL,
	[Titulo] [nvarchar](100) NULL,
 CONSTRAINT [PK_isiPicking5_OperacoesOpcoes] PRIMARY KEY CLUSTERED 
(
	[CodOper] ASC,
	[Id] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
