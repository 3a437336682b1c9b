CREATE TABLE [dbo].[isiPicking5_Utilizadores](
	[CodUtil] [nvarchar](15) NOT NULL,
	[Nome] [nvarchar](50) NULL,
	[Password] [nvarchar](15) NULL,
 CONSTRAINT [PK_isiPicking5_Utilizadores] PRIMARY KEY CLUSTERED 
(
	[CodUtil] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]
GO
