CREATE TABLE [dbo].[isiPicking5_ListasPesquisa](
	[Lista_Id] [int] NOT NULL,
	[Id] [int] NOT NULL,
	[Campo] [nvarchar](50) NULL,
	[Titulo] [nvarchar](100) NULL,
 CONSTRAINT [PK_isiPicking5_ListasPesquisa] PRIMARY KEY CLUSTERED 
(
	[Lista_Id] ASC,
	[Id] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
