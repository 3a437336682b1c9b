CREATE TABLE [dbo].[isiPicking5_UserOperOpcoes](
	[CodUtil] [nvarchar](15) NOT NULL,
	[CodOper] [int] NOT NULL,
	[Id] [int] NOT NULL,
	[Valor] [int] NULL,
	[ValorTexto] [nvarchar](255) NULL,
 CONSTRAINT [PK_isiPicking5_UserOperOpcoes] PRIMARY KEY CLUSTERED 
(
	[CodUtil] ASC,
	[CodOper] ASC,
	[Id] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
