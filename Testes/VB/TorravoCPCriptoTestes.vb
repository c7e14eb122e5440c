' Checks the integrity mark of an accounting movement. Movimento builds a one-row container and
' the Integridade helper gives an initialised Integridade that stamps the row and recomputes the
' mark from it. The first test shows that the stamp lands in cdChaveValidacao as 40 uppercase hex
' digits and equals a recomputation. It also shows that the mark changes when the value moves by
' one cent. The second test shows the mark comes out the same under pt-BR and under the invariant
' culture.
Imports System.Globalization
Imports System.Threading
Imports SULibrary
Imports Torravo.CP.Cripto
Imports Xunit

Namespace Testes.CPCripto

    ''' <summary>The integrity mark of an accounting movement, as CriptoGlobal (007) makes and checks it.</summary>
    Public Class IntegridadeMovimentoTestes

        Private Shared Function Movimento(parValor As Decimal) As clsContainer
            Dim mov As New clsContainer
            ' Every field is declared before Insert adds the single row, and values can only be
            ' set on that row afterwards.
            For Each campo In "cdHistoricoSistema,nrSequenciaSistema,nrSequencia,cdUnidadeGestora,cdContaContabil,cdDespesa,cdReceita,cdDespesaSecundaria,dtAnoEmissao,idEmpenho,nrSequenciaSubempenho,cdContrapartida,cdTipoMovimento,cdAplicacao,cdFonteRecurso,cdRetencao,cdHistoricoPadrao,idSistema,idFatoContabil,idConjuntoLancamento,idLancamento,idTipoContaLCP,cdContaLCP,idDespesaConsumoImediato,idVPDPagaAntecipadamente,idEstorno,idArrecadacaoRenuncia".Split(","c)
                mov.AddField(campo, enuContainerDataType.ctnInteger)
            Next
            For Each campo In {"nrEmpenho", "cdRegraMotor", "cdProtocoloIdentificacao", "cdChaveValidacao"}
                mov.AddField(campo, enuContainerDataType.ctnString)
            Next
            For Each campo In {"dtMovimento", "dtVigenciaConjunto", "dtVigenciaLancamento"}
                mov.AddField(campo, enuContainerDataType.ctnDate)
            Next
            mov.AddField("vlMovimento", enuContainerDataType.ctnCurrency)
            ' Insert must come after the field declarations and before the FieldByName assignments
            ' below, which write into the new row.
            mov.Insert()
            mov.FieldByName("cdUnidadeGestora").AsInteger = 1
            mov.FieldByName("nrSequencia").AsInteger = 4521
            mov.FieldByName("cdContaContabil").AsInteger = 11111
            mov.FieldByName("cdTipoMovimento").AsInteger = 460
            mov.FieldByName("nrEmpenho").AsString = "000123"
            mov.FieldByName("dtMovimento").AsDate = #3/15/2024#
            mov.FieldByName("vlMovimento").AsCurrency = parValor
            Return mov
        End Function

        Private Shared Function Integridade() As Integridade
            Dim integ As New Integridade
            ' Each call builds and initialises a new Integridade, so the two culture runs below
            ' share no state.
            integ.Inicializa(New Torravo.CP.Cripto.Movimento, "CPE", "chave-da-base")
            Return integ
        End Function

        <Fact>
        Public Sub MarcaDoMovimentoQuebraQuandoUmCampoMuda()
            Dim integ = Integridade()
            Dim mov = Movimento(1250.5D)
            ' Stamping writes the mark into the row's cdChaveValidacao field, which is read back
            ' after MoveFirst positions on that row.
            Assert.True(integ.ObterContainersOriginalBackupAtualizados(mov))
            mov.MoveFirst()
            Dim marca = mov.FieldByName("cdChaveValidacao").AsString
            Assert.Matches("^[0-9A-F]{40}$", marca)
            Assert.Equal(marca, integ.RetornaDadosHashCriptografado(mov))

            ' The value moves from 1250.50 to 1250.51, and this one-cent change must give a
            ' different mark.
            mov.FieldByName("vlMovimento").AsCurrency = 1250.51D
            Assert.NotEqual(marca, integ.RetornaDadosHashCriptografado(mov))
        End Sub

        ''' <summary>The database recomputes the mark with no culture (CAST AS VARCHAR), so the
        ''' program's must not depend on the decimal comma either.</summary>
        <Fact>
        Public Sub MarcaNaoDependeDaCulturaDoPrograma()
            Dim cultura = Thread.CurrentThread.CurrentCulture
            Try
                ' Under pt-BR the value 12.5 formats as "12,5", so any culture-dependent text in
                ' the hash would split the two marks.
                Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
                Dim marcaBR = Integridade().RetornaDadosHashCriptografado(Movimento(12.5D))
                Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
                Assert.Equal(marcaBR, Integridade().RetornaDadosHashCriptografado(Movimento(12.5D)))
            Finally
                ' Restored in Finally so that later tests on this thread keep their culture even
                ' when an assertion fails.
                Thread.CurrentThread.CurrentCulture = cultura
            End Try
        End Sub

    End Class

End Namespace
