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

    Public Class ContainerTestes

        ''' <summary>Callers add fields by the type's number (5 text, 4 integer, 2 currency, 3 date, 1 Boolean).</summary>
        <Fact>
        Public Sub AddFieldPeloNumeroDoTipo()
            Dim c As New clsContainer
            c.AddField("NOME_BOTAO", 5) : c.AddField("ID", 4) : c.AddField("vlTermo", 2) : c.AddField("DT_DE", 3) : c.AddField("inDescontou", 1)
            c.Insert()
            c.FieldByName("NOME_BOTAO").AsString = "Salvar"
            Assert.Equal("Salvar", c.FieldByName("NOME_BOTAO").AsString)
            Assert.Equal(New enuContainerDataType() {enuContainerDataType.ctnInteger, enuContainerDataType.ctnCurrency, enuContainerDataType.ctnDate, enuContainerDataType.ctnBoolean},
                         {"ID", "vlTermo", "DT_DE", "inDescontou"}.Select(Function(n) c.FieldByName(n).DataType).ToArray())
        End Sub
    End Class
End Namespace
