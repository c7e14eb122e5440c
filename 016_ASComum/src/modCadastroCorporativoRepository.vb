''' <summary>
''' Lists the banks where a supplier holds current accounts, together with each bank's central-bank
''' entry. It also creates the BANCO_BACEN table and links BANCO to it.
''' </summary>
Public Class clsCadastroCorporativoRepository
#Region "Classes"
	Public Class clsBancoRelBacen
		Public Property CODIGO_BANCO As Integer
		Public Property NOME_BANCO As String
		''' <summary>
		''' These are nullable because the LEFT JOIN gives nulls for banks not linked to
		''' BANCO_BACEN.
		''' </summary>
		Public Property CODIGO_BACEN As Integer?
		Public Property FL_ATIVO As Boolean?
	End Class
#End Region

	Public Shared Function RetornaContasCorrentesFornecedor(codigo As Integer) As List(Of clsBancoRelBacen)
		Dim sql As New System.Text.StringBuilder
		' DISTINCT returns one row per bank even when the supplier has several accounts at the
		' same bank. The aliases match the property names of clsBancoRelBacen.
		sql.AppendLine("SELECT DISTINCT B.cdBanco AS CODIGO_BANCO, B.nmBanco AS NOME_BANCO, BB.CODIGO AS CODIGO_BACEN, BB.FL_ATIVO")
		sql.AppendLine("  FROM FORNECEDOR F ")
		sql.AppendLine(" INNER JOIN CONTACORRENTEFORNECEDOR CF ON CF.cdFornecedor = F.cdFornecedor")
		sql.AppendLine(" INNER JOIN BANCO B ON B.cdBanco = CF.cdBanco")
		sql.AppendLine("  LEFT JOIN BANCO_BACEN BB ON BB.ID = B.ID_BANCO_BACEN")
		' The integer code is formatted directly into the SQL text.
		sql.AppendLine(String.Format(" WHERE F.cdFornecedor = {0}", codigo))

		Return clsSQL.EnumeraSql(Of clsBancoRelBacen)(sql.ToString).ToList
	End Function

End Class

Public Class clsCadastroCorporativoDadosService
	Public Shared Sub CriaTabelaBANCO_BACEN()
		clsSQL.ExecutaSemConversao("CREATE TABLE [BANCO_BACEN](
	                                    [ID] [int] IDENTITY(1,1) NOT NULL,
	                                    [CODIGO] [smallint] NOT NULL,
	                                    [NOME_REDUZIDO] [varchar](64) NOT NULL,
	                                    [NOME_EXTENSO] [varchar](80) NOT NULL,
	                                    [INICIO_OPERACAO] [smalldatetime] NOT NULL,
	                                    [FL_ATIVO] [smallint] NOT NULL,
                                     CONSTRAINT [PK_BANCO_BACEN] PRIMARY KEY ([ID] ASC))")

		' The column is nullable so existing BANCO rows stay valid. The table above has to exist
		' before the foreign key on the next line can reference it.
		clsSQL.ExecutaSemConversao("ALTER TABLE BANCO ADD ID_BANCO_BACEN INT NULL")
		clsSQL.ExecutaSemConversao("ALTER TABLE BANCO ADD CONSTRAINT FK_BANCO_BACEN FOREIGN KEY (ID_BANCO_BACEN) REFERENCES BANCO_BACEN (ID)")
	End Sub

End Class
