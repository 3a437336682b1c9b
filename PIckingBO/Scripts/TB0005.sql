CREATE TABLE [dbo].[isiPicking5_Impressoras](
	[Imp_Cod] [int] NOT NULL,
	[Imp_Nome] [nvarchar](50) NULL,
	[Imp_Ip] [nvarchar](50) NULL,
	[Imp_Porta] [int] NULL,
 CONSTRAINT [PK_isiPicking5_Impressoras] PRIMARY KEY CLUSTERED 
(
	[Imp_Cod] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
