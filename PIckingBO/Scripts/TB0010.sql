CREATE TABLE [dbo].[isiPicking5_Log](
	[Id] [int] IDENTITY(1,1) NOT NULL,
	[Tipo] [int] NULL,
	[DataHora] [datetime] NULL,
	[Terminal] [int] NULL,
	[Mensagem] [nvarchar](1000) NULL,
 CONSTRAINT [PK_isiPicking5_Log] PRIMARY KEY CLUSTERED 
(
	[Id] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
