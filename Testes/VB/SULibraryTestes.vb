Imports Mono.Data.Sqlite
Imports SULibrary
Imports VBLibrary
Imports Xunit

Namespace Testes.SULib

    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class LicencaTestes

        ''' <summary>The licence check refuses whatever the database holds (here a licence date far ahead).</summary>
        <Fact>
        Public Sub VerificaLicencaUsoSempreRecusa()
            Dim banco As New DAODatabase(New SqliteConnection("Data Source=:memory:"))
            banco.Execute("CREATE TABLE PARAMETROSGERAIS (dsChave VARCHAR(30), dsValor VARCHAR(60))")
            banco.Execute("INSERT INTO PARAMETROSGERAIS VALUES ('dtValidadeLicenca', '31/12/2099')")
            modSUSQL.glbDataBaseODBC = banco
            Try
                Assert.False(supVerificaLicencaUso(True, True))
                Assert.False(supVerificaLicencaUso(True, False))
            Finally
                modSUSQL.glbDataBaseODBC = Nothing
                banco.Close()
            End Try
        End Sub
    End Class

    ''' <summary>modSUSQL on the program's database opened from its INI through the DSN GP (the
    ''' SQL Server stand-in, stubs/SqlServer).</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class ModSUSQLTestes

        <Fact>
        Public Sub ConsultaEAtualizacao_PeloDSN_DesfeitaOuConfirmada()
            Dim ini = IO.Path.GetTempFileName()
            IO.File.WriteAllText(ini, "[ODBC]" & vbCrLf & "DSN=GP" & vbCrLf & "Database=SULIBRARY" & vbCrLf & "UID=sa")
            Assert.True(supAbreBancoDadosODBC(ini, "ODBC", glbDataBaseODBC))
            IO.File.Delete(ini)
            Try
                Assert.True(supExecutaSQL("DROP TABLE IF EXISTS Parametro; CREATE TABLE Parametro (nmChave VARCHAR(30), vlParametro INT, dtAlteracao DATETIME)"))
                Assert.True(supExecutaSQL("INSERT INTO Parametro VALUES ('Versao', 1, GETDATE())"))

                supBeginTrans()
                Assert.True(supExecutaSQL("UPDATE Parametro SET vlParametro = 5"))
                supRollback()
                Assert.Equal(1, CInt(supValorSQL("SELECT vlParametro FROM Parametro WHERE nmChave = 'Versao'")))

                supBeginTrans()
                supExecutaSQL("UPDATE [dbo].[Parametro] SET vlParametro = vlParametro + 1")
                supCommitTrans()
                Assert.Equal(2, CInt(supValorSQL("SELECT TOP 1 vlParametro FROM SULIBRARY.DBO.PARAMETRO")))
            Finally
                glbDataBaseODBC.Close()
                glbDataBaseODBC = Nothing
            End Try
        End Sub
    End Class

    Public Class ContainerTestes

        ''' <summary>Callers add fields by the type's number (5 text, 4 integer, 2 currency, 3 date, 1 Boolean).</summary>
        <Fact>
        Public Sub AddFieldPeloNumeroDoTipo()
            Dim c As New clsContainer
            c.AddField("NOME_BOTAO", 5) : c.AddField("ID", 4) : c.AddField("vlTermo", 2) : c.AddField("DT_DE", 3) : c.AddField("inDescontou", 1)
            c.Insert()
            c.FieldByName("NOME_BOTAO").AsString = "Salvar"
            Assert.Equal("Salvar", c.FieldByName("NOME_BOTAO").AsString)
            c.FieldByName("ID").Value = 12345678000195D ' a CNPJ: integer fields are 64-bit
            Assert.Equal("12345678000195", c.FieldByName("ID").AsString)
            Assert.Equal(New enuContainerDataType() {enuContainerDataType.ctnInteger, enuContainerDataType.ctnCurrency, enuContainerDataType.ctnDate, enuContainerDataType.ctnBoolean},
                         {"ID", "vlTermo", "DT_DE", "inDescontou"}.Select(Function(n) c.FieldByName(n).DataType).ToArray())
        End Sub
    End Class
End Namespace
