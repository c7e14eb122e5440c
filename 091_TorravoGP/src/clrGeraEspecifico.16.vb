' Prints a fixed-width record layout for one bank format, and loads the saved credit-installation
' settings for the bank chosen in cboInBanco into that bank's form fields. LayoutBBOBN600 sends
' header, detail and trailer tables to the print output through supImprimeLinha.
' LeInstalacaoCredito first makes sure InstalacaoCreditoBancario has certain columns. It then
' selects the row whose NmBanco matches the chosen list index and copies its columns into
' controls. The global fields glbSQL, glbSnapShot and SnpInstalacaoCredito are shared with the SQL
' helper, so each query overwrites the previous statement text.
Imports GARMETIX.Febraban.CNAB240
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports SULibrary.modSUARQUI
Imports SULibrary.modSUSQL
Imports SULibrary
Imports CNAB = GARMETIX.Febraban.CNAB240.GP.Arquivos

Partial Public Class clrGeraEspecifico
    Inherits SUControlador

    ''' <summary>
    ''' Prints three tables: the header, record type 2 and the trailer. Each row gives start
    ''' position, length, end position, type (N numeric, A alphanumeric) and content, and the end
    ''' position is start + length - 1 (36 + 8 - 1 = 43). The tables are only printed as text, and
    ''' no data file is written here.
    ''' </summary>
    Private Sub LayoutBBOBN600()

        ' locLinha holds 132 spaces and is printed as a blank separator line between the tables.
        ' Because it is a shared field, anything else that used it loses its previous contents.
        locLinha = Space(132)

        supImprimeLinha("HEADER", "")
        supImprimeLinha(locLinha, "")

        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        supImprimeLinha("| posição  | tamanho | posicao | tipo |  descrição/conteudo                                                            |", "")
        supImprimeLinha("| inicial  |         |  final  |      |                                                                                |", "")
        supImprimeLinha("|----------|---------|---------|------|--------------------------------------------------------------------------------|", "")
        ' The header lengths 35+8+4+5+6+9+276+7 add up to 350, so the header ends at position 350,
        ' the same as the type 2 record.
        supImprimeLinha("|   001    |   035   |   035   |  N   | zeros                                                                          |", "")
        supImprimeLinha("|   036    |   008   |   043   |  N   | Data quando gerado arquivo /dd/mm/aaaa                                         |", "")
        supImprimeLinha("|   044    |   004   |   047   |  N   | Hora de quando foi gerado o arquivo                                            |", "")
        supImprimeLinha("|   048    |   005   |   052   |  N   | Número da remessa, consecutivo.                                                |", "")
        supImprimeLinha("|   053    |   006   |   058   |  A   | 10Bnnn onde nnn é o código do banco.                                           |", "")
        supImprimeLinha("|   059    |   009   |   067   |  N   | Número do contrato (banco x cliente)                                           |", "")
        supImprimeLinha("|   068    |   276   |   343   |  A   | Brancos                                                                        |", "")
        supImprimeLinha("|   344    |   007   |   350   |  N   | Número sequencial no arquivo, iniciando em 0000001                             |", "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        supImprimeLinha(locLinha, "")
        supImprimeLinha("REGISTRO TIPO 2", "")
        supImprimeLinha(locLinha, "")

        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        supImprimeLinha("| posição  | tamanho | posicao | tipo |  descrição/conteudo                                                            |", "")
        supImprimeLinha("| inicial  |         |  final  |      |                                                                                |", "")
        supImprimeLinha("|----------|---------|---------|------|--------------------------------------------------------------------------------|", "")
        ' In this table each row's end position plus one gives the next row's start (for example,
        ' 63 + 1 = 64 and 64 + 17 - 1 = 80), and the last field ends at 350.
        supImprimeLinha("|   001    |   001   |   001   |  N   | Tipo de registro igual a 2                                                     |", "")
        supImprimeLinha("|   002    |   005   |   006   |  A   | Código da Agência Bancária da UG emitente.                                     |", "")
        supImprimeLinha("|   007    |   011   |   017   |  N   | Código da UG/Gestão emitente das Obs                                           |", "")
        supImprimeLinha("|   018    |   011   |   028   |  A   | Número da relação (RE) na qual consta a OB.                                    |", "")
        supImprimeLinha("|   029    |   011   |   039   |  A   | Número da OB                                                                   |", "")
        supImprimeLinha("|   040    |   008   |   047   |  N   | Data de referência da relação                                                  |", "")
        supImprimeLinha("|   048    |   004   |   051   |  A   | Brancos                                                                        |", "")
        supImprimeLinha("|   052    |   002   |   053   |  N   | Código de operação: 11-DOC 12-CREDITO EM CC 13-CREDITO EM OUTRA CC             |", "")
        supImprimeLinha("|   054    |   010   |   063   |  A   | zeros                                                                          |", "")
        supImprimeLinha("|   064    |   017   |   080   |  N   | Valor liquido da OB                                                            |", "")
        supImprimeLinha("|   081    |   003   |   083   |  N   | Código do Banco favorecido                                                     |", "")
        supImprimeLinha("|   084    |   005   |   088   |  A   | Código da agência bancária                                                     |", "")
        supImprimeLinha("|   089    |   010   |   098   |  A   | Código da conta corrente bancária do favorecido                                |", "")
        supImprimeLinha("|   099    |   045   |   143   |  A   | Nome do favorecido                                                             |", "")
        supImprimeLinha("|   144    |   065   |   208   |  A   | Endereço do favorecido                                                         |", "")
        supImprimeLinha("|   209    |   045   |   253   |  A   | Município do favorecido                                                        |", "")
        supImprimeLinha("|   254    |   008   |   261   |  A   | CEP do favorecido                                                              |", "")
        supImprimeLinha("|   262    |   002   |   263   |  A   | UF do favorecido.                                                              |", "")
        supImprimeLinha("|   264    |   040   |   303   |  A   | Observação da OB                                                               |", "")
        supImprimeLinha("|   304    |   001   |   304   |  N   | Indicador do tipo de pagamento: 0 - não prioritário 1 - prioritário            |", "")
        supImprimeLinha("|   305    |   001   |   305   |  N   | Tipo favorecido: 1 - CGC  3 - UG/Gestão 2 - CPF 4 -  Inc. generica             |", "")
        supImprimeLinha("|   306    |   014   |   319   |  N   | Código do favorecido                                                           |", "")
        supImprimeLinha("|   320    |   005   |   324   |  A   | Prefixo da agência para débito                                                 |", "")
        supImprimeLinha("|   325    |   010   |   334   |  A   | (EXCLUSIVO PARA OS CONVÊNIOS)preenche ou não                                   |", "")
        supImprimeLinha("|   335    |   007   |   341   |  A   | Brancos                                                                        |", "")
        supImprimeLinha("|   342    |   002   |   343   |  N   | Código de retorno da operação                                                  |", "")
        supImprimeLinha("|   344    |   007   |   350   |  N   | Número sequencial no arquivo consecutivo                                       |", "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")

        supImprimeLinha("TRAILLER", "")
        supImprimeLinha(locLinha, "")

        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        supImprimeLinha("| posição  | tamanho | posicao | tipo |  descrição/conteudo                                                            |", "")
        supImprimeLinha("| inicial  |         |  final  |      |                                                                                |", "")
        supImprimeLinha("|----------|---------|---------|------|--------------------------------------------------------------------------------|", "")
        ' The header starts with 35 zeros and the trailer with 35 nines, which tells the two apart
        ' at the same positions.
        supImprimeLinha("|   001    |   035   |   035   |  N   | Noves                                                                          |", "")
        supImprimeLinha("|   036    |   285   |   320   |  A   | Brancos                                                                        |", "")
        supImprimeLinha("|   321    |   017   |   337   |  N   | Somatório dos valores de todas as Obs                                          |", "")
        supImprimeLinha("|   338    |   013   |   330   |  N   | Somatório das seqüências  de todos os registros exceto o registro trailler     |", "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")

    End Sub

    ''' <summary>
    ''' Upgrades the table schema if needed, then reads the settings row for the selected bank into
    ''' the matching controls. When no row exists, it clears or resets those controls instead.
    ''' Indexes 0 to 7 each map to one NmBanco value, but only some indexes have a copy branch or a
    ''' clear branch below.
    ''' </summary>
    Private Sub LeInstalacaoCredito()
        'INCLUIDO PARA ATUALIZAR A BASE CASO NECESSÁRIO
        On Error Resume Next

        ' Probe query: when DgAgenciaConta is missing from the table, this statement fails and Err
        ' is set.
        glbSQL = "SELECT DgAgenciaConta FROM InstalacaoCreditoBancario "

        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma)
        ' Under Resume Next, an error raised by this Close also ends up in Err and is counted by
        ' the check below.
        glbSnapShot.Close()

        ' A nonzero Err is taken to mean the column is missing. The column is then added, and
        ' existing rows get a single space instead of null.
        If Err.Number <> 0 Then
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN DgAgenciaConta text(1)"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteDirect, glbPlataforma)

            glbSQL = " update InstalacaoCreditoBancario set DgAgenciaConta = ' ' where DgAgenciaConta is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteDirect, glbPlataforma)

            ' inVerificaCPF is checked and added only inside this branch, that is, only when the
            ' DgAgenciaConta probe failed. Rows added this way get 0, and the CEF branch later
            ' turns 0 into the optSICOV choice.
            If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "inVerificaCPF", " ", 0) Then

                glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN inVerificaCPF INTEGER"

                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteDirect, glbPlataforma)

                glbSQL = "update InstalacaoCreditoBancario set inVerificaCPF = 0 where inVerificaCPF is null"

                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteDirect, glbPlataforma)
            End If
        End If

        ' NrInscricao is checked on every call, whatever happened with the probe above, and its
        ' column is added when AuditaBaseDados returns False.
        If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "NrInscricao", " ", 0) Then

            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN NrInscricao varchar(14)"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteDirect, glbPlataforma)

            ' Chr(34) & Chr(34) puts two double-quote characters into the SQL text as the value
            ' assigned to NrInscricao.
            glbSQL = "update InstalacaoCreditoBancario set NrInscricao = " & Chr(34) & Chr(34) & " where inVerificaCPF is null"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteDirect, glbPlataforma)
        End If

        ' Normal error raising is restored here, so errors in the main query and in the field
        ' copying below are no longer suppressed.
        On Error GoTo 0

        ' The bank name is appended from the list index. For an index outside 0 to 7, nothing is
        ' appended and the statement ends at "NmBanco = ".
        glbSQL = "SELECT * FROM InstalacaoCreditoBancario where NmBanco = "

        If cboInBanco.ListIndex = 0 Then
            glbSQL = glbSQL & "'BANESTADO'"
        ElseIf cboInBanco.ListIndex = 1 Then
            glbSQL = glbSQL & "'BBOBN600'"
        ElseIf cboInBanco.ListIndex = 2 Then
            glbSQL = glbSQL & "'CEF'"
        ElseIf cboInBanco.ListIndex = 3 Then
            glbSQL = glbSQL & "'SICREDI'"
        ElseIf cboInBanco.ListIndex = 4 Then
            glbSQL = glbSQL & "'BANDEPE'"
        ElseIf cboInBanco.ListIndex = 5 Then
            glbSQL = glbSQL & "'BANESTES'"
        ElseIf cboInBanco.ListIndex = 6 Then
            glbSQL = glbSQL & "'BANCOOB'"
        ElseIf cboInBanco.ListIndex = 7 Then
            glbSQL = glbSQL & "'BANESTESOBM'"
        End If
        ' The result goes into SnpInstalacaoCredito, not glbSnapShot. When the query fails, the
        ' method exits before the visibility update at its end, so the controls keep their
        ' previous state.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, SnpInstalacaoCredito) Then Exit Sub
        ' Only the current row is read, which is the first one returned. Any further rows for the
        ' same bank are ignored.
        If Not SnpInstalacaoCredito.EOF Then
            ' For BANESTADO, each column is copied into its text box when not null; a null column
            ' clears the box.
            If cboInBanco.ListIndex = 0 Then
                If IsNull(SnpInstalacaoCredito!NrSequenciaArquivo.Value) Then
                    txtNrRemessa.Clear()
                Else
                    txtNrRemessa.Text = SnpInstalacaoCredito!NrSequenciaArquivo.Value
                End If

                If IsNull(SnpInstalacaoCredito!NrContaSegmentoB.Value) Then
                    txtNrSetor.Clear()
                Else
                    txtNrSetor.Text = SnpInstalacaoCredito!NrContaSegmentoB.Value
                End If

                If IsNull(SnpInstalacaoCredito!NrAgenciaDebito.Value) Then
                    txtNrAgenciadebito.Clear()
                Else
                    txtNrAgenciadebito.Text = SnpInstalacaoCredito!NrAgenciaDebito.Value
                End If

                If IsNull(SnpInstalacaoCredito!NrContaDebito.Value) Then
                    txtNrContaDebito.Clear()
                Else
                    txtNrContaDebito.Text = SnpInstalacaoCredito!NrContaDebito.Value
                End If

                If IsNull(SnpInstalacaoCredito!CdCompensacao.Value) Then
                    txtNrBancoDestino.Clear()
                Else
                    txtNrBancoDestino.Text = SnpInstalacaoCredito!CdCompensacao.Value
                End If

            End If
            ' For BBOBN600, the column-to-control mapping differs from the other banks:
            ' NrContaDebito goes to txtNrAgenciaOBN, NrConvenioLote to txtNrOBOBN and
            ' CdCompensacao to txtNrREOBN. txtNrContaOBN is not filled here, although the no-row
            ' branch clears it.
            If cboInBanco.ListIndex = 1 Then
                If IsNull(SnpInstalacaoCredito!NrSequenciaArquivo.Value) Then
                    txtNrRemessaOBN.Clear()
                Else
                    txtNrRemessaOBN.Text = SnpInstalacaoCredito!NrSequenciaArquivo.Value
                End If
                If IsNull(SnpInstalacaoCredito!NrAgenciaDebito.Value) Then
                    txtNrAgenciaDebitoOBN.Clear()
                Else
                    txtNrAgenciaDebitoOBN.Text = SnpInstalacaoCredito!NrAgenciaDebito.Value
                End If

                If IsNull(SnpInstalacaoCredito!NrContaDebito.Value) Then
                    txtNrAgenciaOBN.Clear()
                Else
                    txtNrAgenciaOBN.Text = SnpInstalacaoCredito!NrContaDebito.Value
                End If

                If IsNull(SnpInstalacaoCredito!NrConvenioEmpresa.Value) Then
                    txtNrContratoOBN.Clear()
                Else
                    txtNrContratoOBN.Text = SnpInstalacaoCredito!NrConvenioEmpresa.Value
                End If

                If IsNull(SnpInstalacaoCredito!NrConvenioLote.Value) Then
                    txtNrOBOBN.Clear()
                Else
                    txtNrOBOBN.Text = SnpInstalacaoCredito!NrConvenioLote.Value
                End If

                If IsNull(SnpInstalacaoCredito!CdCompensacao.Value) Then
                    txtNrREOBN.Clear()
                Else
                    txtNrREOBN.Text = SnpInstalacaoCredito!CdCompensacao.Value
                End If


            End If
            ' For CEF the box shows the next file number, one more than the stored value (41 gives
            ' 42). A stored 999999 clears the box instead of showing 1000000.
            If cboInBanco.ListIndex = 2 Then
                If IsNull(SnpInstalacaoCredito!NrSequenciaArquivo.Value) Then
                    txtnrArquivo.Clear()
                ElseIf SnpInstalacaoCredito!NrSequenciaArquivo.Value = 999999 Then
                    txtnrArquivo.Clear()
                Else
                    txtnrArquivo.Text = SnpInstalacaoCredito!NrSequenciaArquivo.Value + 1
                End If

                If IsNull(SnpInstalacaoCredito!NrConvenioEmpresa.Value) Then
                    txtnrConvenio.Clear()
                Else
                    txtnrConvenio.Text = Trim(SnpInstalacaoCredito!NrConvenioEmpresa.Value)
                End If

                ' A null inVerificaCPF leaves both option buttons as they were. A value of 1
                ' selects SIACC, and any other value selects SICOV.
                If IsNull(SnpInstalacaoCredito!inVerificaCPF.Value) Then
                ElseIf SnpInstalacaoCredito!inVerificaCPF.Value = 1 Then
                    optSIACC.Value = True
                Else
                    optSICOV.Value = True
                End If

                ' The caption is set after the option choice. With a null inVerificaCPF, it
                ' therefore reflects whichever option was already selected.
                If optSIACC.Value Then
                    txtnrConvenio.Caption = "Código Convênio/Tipo Compromisso/Nr. Compromisso:"
                Else
                    txtnrConvenio.Caption = "Código Convênio:"
                End If
                ' A null cdOperacaoCCFilial is shown as "0", matching the reset used when no row
                ' is found.
                If IsNull(SnpInstalacaoCredito!cdOperacaoCCFilial.Value) Then
                    txtcdOperacaoCCFilial.Text = "0"
                Else
                    txtcdOperacaoCCFilial.Text = SnpInstalacaoCredito!cdOperacaoCCFilial.Value
                End If
            End If

            ' For SICREDI, the two convenio columns are reused: NrConvenioEmpresa fills the
            ' lancamento code and NrConvenioLote fills the document description.
            If cboInBanco.ListIndex = 3 Then
                If IsNull(SnpInstalacaoCredito!NrConvenioEmpresa.Value) Then
                    txtcdLancamento.Clear()
                Else
                    txtcdLancamento.Text = SnpInstalacaoCredito!NrConvenioEmpresa.Value
                End If

                If IsNull(SnpInstalacaoCredito!NrConvenioLote.Value) Then
                    txtdsDocto.Clear()
                Else
                    txtdsDocto.Text = SnpInstalacaoCredito!NrConvenioLote.Value
                End If


            End If

            If cboInBanco.ListIndex = 4 Then

                If IsNull(SnpInstalacaoCredito!NrConvenioEmpresa.Value) Then
                    mskNrConvenioBandepe.Clear()
                Else
                    ' Val keeps only the leading numeric part, so "00123" is shown as 123 and
                    ' "12A" as 12.
                    mskNrConvenioBandepe.Text = Val(SnpInstalacaoCredito!NrConvenioEmpresa.Value)
                End If

            End If
            ' Unlike the other branches, this one assigns values without IsNull tests. A stored
            ' NrSequenciaArquivo of 0 selects OptCI, and any other value selects optCTPS; OpPagEmp
            ' is set in both cases.
            If cboInBanco.ListIndex = 5 Then
                mskcdEmpresa.Text = SnpInstalacaoCredito!NrConvenioEmpresa.Value
                msknrContaCorrBanestes.Text = SnpInstalacaoCredito!NrContaDebito.Value
                If SnpInstalacaoCredito!NrSequenciaArquivo.Value = 0 Then
                    OptCI.Value = True
                    OpPagEmp.Value = True
                Else
                    optCTPS.Value = True
                    OpPagEmp.Value = True
                End If

                mskCNPJBanestes.Text = SnpInstalacaoCredito!nrInscricao.Value
            End If

            ' For BANESTESOBM, null columns get defaults instead of being cleared: "1" for the
            ' remittance and OB numbers, and "0" for the agency, account, convenio and prefix.
            If cboInBanco.ListIndex = 7 Then
                If IsNull(SnpInstalacaoCredito!NrSequenciaArquivo.Value) Then
                    txtNumRemessaOBM.Text = "1"
                Else
                    txtNumRemessaOBM.Text = SnpInstalacaoCredito!NrSequenciaArquivo.Value
                End If
                If IsNull(SnpInstalacaoCredito!NrAgenciaDebito.Value) Then
                    txtNumAgOBM.Text = "0"
                Else
                    txtNumAgOBM.Text = SnpInstalacaoCredito!NrAgenciaDebito.Value
                End If
                If IsNull(SnpInstalacaoCredito!NrContaDebito.Value) Then
                    txtNumContaOBM.Text = "0"
                Else
                    txtNumContaOBM.Text = SnpInstalacaoCredito!NrContaDebito.Value
                End If
                If IsNull(SnpInstalacaoCredito!NrConvenioEmpresa.Value) Then
                    txtNumConvenioOBM.Text = "0"
                Else
                    txtNumConvenioOBM.Text = SnpInstalacaoCredito!NrConvenioEmpresa.Value
                End If
                If IsNull(SnpInstalacaoCredito!NrConvenioLote.Value) Then
                    txtNumOBM.Text = "1"
                Else
                    txtNumOBM.Text = SnpInstalacaoCredito!NrConvenioLote.Value
                End If
                If IsNull(SnpInstalacaoCredito!cdEmpresaConveniada.Value) Then
                    txtCodPrefSistOBM.Text = "0"
                Else
                    txtCodPrefSistOBM.Text = SnpInstalacaoCredito!cdEmpresaConveniada.Value
                End If
            End If
        Else
            ' No settings row exists. For BANESTADO, txtNrBancoDestino is not cleared here,
            ' although it is filled when a row exists.
            If cboInBanco.ListIndex = 0 Then
                txtNrRemessa.Clear()
                txtNrSetor.Clear()
                txtNrAgenciadebito.Clear()
                txtNrContaDebito.Clear()
            End If
            ' For BBOBN600, every BBOBN600 box is cleared, including txtNrContaOBN, which the row
            ' branch never fills.
            If cboInBanco.ListIndex = 1 Then
                txtNrRemessaOBN.Clear()
                txtNrAgenciaOBN.Clear()
                txtNrAgenciaDebitoOBN.Clear()
                txtNrContratoOBN.Clear()
                txtNrContaOBN.Clear()
                txtNrREOBN.Clear()
                txtNrOBOBN.Clear()
            End If
            ' For CEF, the option buttons and caption are left unchanged, while cdOperacaoCCFilial
            ' is reset to "0".
            If cboInBanco.ListIndex = 2 Then
                txtnrArquivo.Clear()
                txtnrConvenio.Clear()
                txtcdOperacaoCCFilial.Text = "0"

            End If
            If cboInBanco.ListIndex = 3 Then
                txtcdLancamento.Clear()
                txtdsDocto.Clear()
            End If
            ' Indexes 5 (BANESTES) and 6 (BANCOOB) have no clearing branch, so their controls keep
            ' whatever values they held before.
            If cboInBanco.ListIndex = 4 Then

                mskNrConvenioBandepe.Clear()

            End If
            ' With no row, every OBM field becomes "0", including the remittance and OB numbers,
            ' which default to "1" when only the column is null.
            If cboInBanco.ListIndex = 7 Then
                txtNumRemessaOBM.Text = "0"
                txtNumConvenioOBM.Text = "0"
                txtCodPrefSistOBM.Text = "0"
                txtNumAgOBM.Text = "0"
                txtNumContaOBM.Text = "0"
                txtNumOBM.Text = "0"
            End If
        End If
        ' The file-name box and its label are hidden for SICREDI (3) and BANDEPE (4) and shown for
        ' every other index. This runs only when the query above succeeded.
        txtNmArquivo_001.Visible = cboInBanco.ListIndex <> 3 And cboInBanco.ListIndex <> 4
        lblnmArquivo_007.Visible = cboInBanco.ListIndex <> 3 And cboInBanco.ListIndex <> 4
    End Sub

End Class
