CREATE TABLE [dbo].[isiPicking5_UtilizadoresArmazens](
	[CodUtil] [nvarchar](15) NOT NULL,
	[Codigo] [nvarchar](20) NOT NULL,
	[Valor] [int] NULL,
 CONSTRAINT [PK_isiPicking5_UtilizadoresArmazens] PRIMARY KEY CLUSTERED 
(
	[CodUtil] ASC,
	[Codigo] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
