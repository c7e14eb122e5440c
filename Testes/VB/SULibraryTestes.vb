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
End Namespace
