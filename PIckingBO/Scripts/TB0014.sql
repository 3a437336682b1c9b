CREATE TABLE [dbo].[isiPicking5_OrdenadoPor](
	[Lista_Id] [int] NOT NULL,
	[Id] [int] NOT NULL,
	[Campo] [nvarchar](50) NULL,
	[Titulo] [nvarchar](100) NULL,
 CONSTRAINT [PK_isiPicking5_OrdenadoPor] PRIMARY KEY CLUSTERED 
(
	[Lista_Id] ASC,
	[Id] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
