' Writes an ini file with an ODBC section, opens the GP database through it, and creates and fills
' the FUNCIONARIO and SALARIOFAIXA tables. FuncionarioDAO and SalarioFaixaDAO then read the rows
' back. The xUnit collection keeps this class from running in parallel with other tests in the
' same collection.
Imports GP.DAO
Imports SULibrary
Imports Xunit

Namespace Testes.GPDAO

    ''' <summary>The GP data access on the GP database as the program opens it, through the DSN GP
    ''' (the SQL Server stand-in, stubs/SqlServer), on tables that the test creates.</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class GPDAOTestes

        <Fact>
        Public Sub FuncionarioEFaixaSalarial_LidosDoBanco()
            Dim ini = IO.Path.GetTempFileName()
            IO.File.WriteAllText(ini, "[ODBC]" & vbCrLf & "DSN=GP" & vbCrLf & "Database=GPDAO" & vbCrLf & "UID=sa")
            Dim banco As VBLibrary.DAODatabase = Nothing
            Assert.True(supAbreBancoDadosODBC(ini, "ODBC", banco))
            ' The ini file is deleted right after opening, and the rest of the test works without
            ' it.
            IO.File.Delete(ini)
            Try
                banco.Execute("DROP TABLE IF EXISTS FUNCIONARIO; CREATE TABLE FUNCIONARIO (cdMatricula INT, SqContrato SMALLINT, CdCargo INT, DtAdmissao DATETIME, DtRescisao DATETIME);" &
                              " INSERT INTO FUNCIONARIO VALUES (10, 1, 7, '2020-02-03', '2022-12-31'), (10, 2, 8, '2023-05-01', NULL)")
                banco.Execute("DROP TABLE IF EXISTS SALARIOFAIXA; CREATE TABLE SALARIOFAIXA (cdEstruturaSalarial INT, cdGrupoFaixaSalarial INT, nrSequenciaFaixa INT, vlFaixaSalarial DECIMAL(15,4), nrMesesProgressao INT);" &
                              " INSERT INTO SALARIOFAIXA VALUES (1, 2, 3, 2345.678, 0), (1, 2, 4, 2500, 12)")

                ' Employee 10 has contracts 1 and 2. Obter returns contract 2's position and
                ' admission year, and returns Nothing for a contract that does not exist.
                Dim funcionario = New FuncionarioDAO(banco).Obter(10, 2)
                Assert.Equal({8, 2023}, {funcionario.CdCargo, funcionario.DtAdmissao.Year})
                Assert.Null(New FuncionarioDAO(banco).Obter(10, 3))
                Dim faixas As New SalarioFaixaDAO(banco)
                ' 2345.678 is stored with four decimals and comes back as 2345.68.
                Assert.Equal(2345.68D, faixas.RecuperarVlFaixaSalarial(1, 2, 3))
                ' One SALARIOFAIXA row has a nonzero nrMesesProgressao, and the method answers
                ' True for this data.
                Assert.True(faixas.TemProgressaoAutomatica())
            Finally
                banco.Close()
            End Try
        End Sub

    End Class

End Namespace
