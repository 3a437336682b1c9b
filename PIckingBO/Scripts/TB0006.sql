CREATE TABLE [dbo].[isiPicking5_InventarioParam](
	[Id] [int] IDENTITY(1,1) NOT NULL,
	[InventarioIniTpDoc] [nvarchar](3) NULL,
	[InventarioIniSerie] [smallint] NULL,
	[InventarioIniSector] [nvarchar](3) NULL,
	[InventarioTpDoc] [nvarchar](3) NULL,
	[InventarioSerie] [smallint] NULL,
	[InventarioSector] [nvarchar](3) NULL,
	[SobraTpDoc] [nvarchar](3) NULL,
	[SobraSerie] [smallint] NULL,
	[SobraSector] [nvarchar](3) NULL,
	[QuebraTpDoc] [nvarchar](3) NULL,
	[QuebraSerie] [smallint] NULL,
	[QuebraSector] [nvarchar](3) NULL,
	[MaxLinInventario] [smallint] NULL,
	[ValorizacaoAcerto] [smallint] NULL,
 CONSTRAINT [PK_isiPicking5_InventarioParam] PRIMARY KEY CLUSTERED 
(
	[Id] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
