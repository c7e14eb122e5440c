' Prints a registration report of the financial transfers, and handles two grid events for the
' funding-source rows of a transfer. ImprimeCadastral first uses the shared modSUSQL.glbSnapShot
' only to check that PPATransferenciaFinanceira has rows. It then opens the report and walks each
' transfer together with a nested recordset of its PPATransferenciaFinanceiraFR rows. Every
' multi-column line is built in the shared locLinha buffer before supImprimeLinha prints it. The
' before-delete handler copies the current grid row into glfContainerAuxGridExcluiLinha, and the
' after-insert handler enables the Grava button once the grid holds more than one row.
Imports System.Math
Imports FluentValidation
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SUControls
Imports VBLibrary


Partial Public Class frmCadTransferenciaFinanceira
    Inherits SUControls.SUForm

#Region "Atributos Globais"

#End Region

    ''' <summary>
    ''' Every exit path below, the early ones included, sets the mouse pointer back to vbDefault
    ''' after the hourglass set at the start.
    ''' </summary>
    Private Sub ImprimeCadastral()
        ' Both start as Nothing and are filled through the last argument of supCreateRecordset.
        ' They are read only after that call returns True.
        Dim glbSnapShot1 As DAORecordset = Nothing
        Dim glbSnapShot2 As DAORecordset = Nothing

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        '     Rotina para impressão do cadastro

        modSULIB.glbSQL = "SELECT * FROM PPATransferenciaFinanceira"

        ' This query only checks whether the table is empty. If it fails, nothing is printed and
        ' execution drops to the pointer reset at the end.
        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0,
                                       modConstantesGerais.glbDataBasePA,
                                       modConstantesGerais.glbDataBasePAODBC,
                                       TipoRecordset.Snapshot,
                                       modSUSQL.glbPlataforma) Then
            ' An empty table produces a warning and returns before supInicializaRelatorio, so no
            ' empty report is opened.
            If modSUSQL.glbSnapShot.EOF Then
                Call modSULIB.supSMsgBox("M1202 - Não há dados na tabela!", vbExclamation + vbOKOnly)
                modSUSQL.glbSnapShot.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            modSUSQL.glbSnapShot.Close()

            ' Report 741 is opened with a header built from glbnmEstado, glbnmPrefeitura and
            ' glbExercicio. A False return aborts before any line is built.
            If Not modSUPRINT.supInicializaRelatorio(741, "<@ " & modConstantesGerais.glbnmEstado & "@><@ " &
                                                     modConstantesGerais.glbnmPrefeitura & "@><@" &
                                                     CStr(modConstantesGerais.glbExercicio) & "@><1/6>") Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' locLinha is a 132-column buffer that supMontaLinha fills by start column and width.
            ' For example, "Recebedor:" sits at column 60 with width 10, its code at column 71,
            ' and its name at 74 with width 40, so the line ends at 113.
            locLinha = "" & Space(132)

            ' A second recordset is opened for printing because the emptiness check already closed
            ' the shared one.
            If Not modSUSQL.supCreateRecordset("SELECT * FROM PPATransferenciaFinanceira " &
                                               "ORDER BY IdTransferenciaFinanceira",
                                               0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, TipoRecordset.Snapshot,
                                               modSUSQL.glbPlataforma,
                                               glbSnapShot1) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            While Not glbSnapShot1.EOF

                ' After a page break, a blank line is printed before the next transfer.
                If modSUPRINT.glbSaltouPagina Then
                    Call modSUPRINT.supImprimeLinha("", "")
                End If

                Call modSUPRINT.supWordWrapString("Código: " & glbSnapShot1("cdTransferenciaFinanceira").Value,
                                                  100, 4, True)
                Call modSUPRINT.supWordWrapString("Data de Alteração: " & glbSnapShot1("dtAlteracao").Value,
                                                  100, 4, True)

                ' Concessor
                Call modSUPRINT.supMontaLinha(locLinha, "Concessor:",
                                              10, "E", 5)
                ' Format6 with "00" pads the origin code to two digits, so 3 prints as "03".
                Call modSUPRINT.supMontaLinha(locLinha,
                                              VB6Methods.Format6(glbSnapShot1("cdOrgaoUGOrigem").Value,
                                                      "00"),
                                              2, "E", 16)
                ' UtilizaOrgao chooses the name lookup. It uses funBuscaOrgaoUnidade with unit 0
                ' and 9999, or funBuscaUG on the numeric Val of the code. Either name is cut to 40
                ' characters so that it ends at column 58, before "Recebedor:" at 60.
                If glfServicoTransfFinanc.UtilizaOrgao Then
                    Call modSUPRINT.supMontaLinha(locLinha,
                                                  Strings.Left(
                    funBuscaOrgaoUnidade(glbSnapShot1("cdOrgaoUGOrigem").Value,
                                         0, 9999, True), 40),
                                                  40, "E", 19)
                Else
                    Call modSUPRINT.supMontaLinha(locLinha,
                                                  Strings.Left(
                        funBuscaUG(Val(glbSnapShot1("cdOrgaoUGOrigem").Value), True), 40), 40, "E", 19)
                End If

                ' Recebedor
                Call modSUPRINT.supMontaLinha(locLinha, "Recebedor:",
                                              10, "E", 60)
                Call modSUPRINT.supMontaLinha(locLinha,
                                              VB6Methods.Format6(glbSnapShot1("cdOrgaoUGDestino").Value,
                                                      "00"),
                                              2, "E", 71)
                ' The same choice is made for the destination, with the name at column 74.
                If glfServicoTransfFinanc.UtilizaOrgao Then
                    Call modSUPRINT.supMontaLinha(locLinha,
                                                  Strings.Left(
                    funBuscaOrgaoUnidade(glbSnapShot1("cdOrgaoUGDestino").Value,
                                         0, 9999, True), 40),
                                                  40, "E", 74)
                Else
                    Call modSUPRINT.supMontaLinha(locLinha,
                                                  Strings.Left(
                        funBuscaUG(Val(glbSnapShot1("cdOrgaoUGDestino").Value), True), 40), 40, "E", 74)
                End If

                ' Concessor and Recebedor share this one printed line.
                Call modSUPRINT.supImprimeLinha(locLinha, "")

                ' Quando não foi especificado no cadastro, esta coluna está ZERADA.
                If glbUFPrefeitura = "ES" Then
                    ' Concessora
                    Call modSUPRINT.supMontaLinha(locLinha, "Unidade Concessora:",
                                                  19, "E", 5)
                    ' A zero leaves both the code and the name blank. This avoids printing "0000"
                    ' and looking up unit 0. Any other value is padded to four digits, so 12
                    ' prints as "0012".
                    Call modSUPRINT.supMontaLinha(locLinha,
                                                  If(glbSnapShot1("cdUnidadeConcessora").Value = 0, "",
                                                      VB6Methods.Format6(glbSnapShot1(
                        "cdUnidadeConcessora").Value,
                              "0000")),
                                                  4, "E", 25)
                    ' The concessora unit name is looked up under the origin code and cut to 27
                    ' characters, so it spans columns 30 to 57 and stays clear of the label at 60.
                    Call modSUPRINT.supMontaLinha(locLinha,
                                                  If(glbSnapShot1("cdUnidadeConcessora").Value = 0, "",
                                                      Strings.Left(
                                                          funBuscaOrgaoUnidade(glbSnapShot1("cdOrgaoUGOrigem").Value,
                                                                               glbSnapShot1("cdUnidadeConcessora").Value,
                                                                               9999,
                                                                               True), 27)),
                                                  27, "E", 30)

                    ' Recebedora
                    Call modSUPRINT.supMontaLinha(locLinha, "Unidade Recebedora:",
                        19, "E", 60)
                    ' The receiving unit code starts at column 80, right after the 19-character
                    ' label that begins at 60.
                    Call modSUPRINT.supMontaLinha(locLinha,
                                                  If(glbSnapShot1("cdUnidadeRecebedora").Value = 0,
                                                      "",
                                                      VB6Methods.Format6(glbSnapShot1("cdUnidadeRecebedora").Value,
                                                              "0000")),
                                                  4, "E", 80)
                    ' The receiving unit name is looked up under the destination code and spans
                    ' columns 85 to 112.
                    Call modSUPRINT.supMontaLinha(locLinha,
                                                  If(glbSnapShot1("cdUnidadeRecebedora").Value = 0,
                                                      "",
                                                      Strings.Left(
                                                          funBuscaOrgaoUnidade(glbSnapShot1("cdOrgaoUGDestino").Value,
                                                                               glbSnapShot1("cdUnidadeRecebedora").Value,
                                                                               9999,
                                                                               True),
                                                          27)),
                                                  27, "E", 85)

                    Call modSUPRINT.supImprimeLinha(locLinha, "")
                End If

                ' The funding-source rows are fetched per transfer by placing the transfer id in
                ' the SQL text. They are ordered by IdTransferenciaFinanceiraFR.
                If Not modSUSQL.supCreateRecordset("SELECT * FROM PPATransferenciaFinanceiraFR " &
                                                   "WHERE IdTransferenciaFinanceira = " & glbSnapShot1("idTransferenciaFinanceira").Value & " " &
                                                   "ORDER BY IdTransferenciaFinanceiraFR",
                                                       0,
                                                       modConstantesGerais.glbDataBasePA,
                                                       modConstantesGerais.glbDataBasePAODBC,
                                                       TipoRecordset.Snapshot,
                                                       modSUSQL.glbPlataforma,
                                                       glbSnapShot2) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                While Not glbSnapShot2.EOF

                    ' Cancellation is tested once per funding-source row. A transfer with no such
                    ' rows is therefore printed without this test.
                    If modSUPRINT.glbRelatorioCancelado Then
                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' Every "0" in MascaraFonteRecursos becomes "#" before supEditaMascara formats
                    ' the code. For example, a mask "0.00" is applied as "#.##". The source
                    ' description is then appended after a space.
                    Call modSUPRINT.supWordWrapString("Fonte de Recursos: " &
        modSULIB.supEditaMascara(glbSnapShot2("cdFonteRecurso").Value,
        Replace(glfParametrosMovimento.MascaraFonteRecursos, "0", "#")) &
                        " " & modFuncoesGerais.funBuscaFonteRecurso(glbSnapShot2("cdFonteRecurso").Value),
        100, 4, True)

                    ' The application-code line is printed only when cdAplicacao is not null. The
                    ' code is converted by fugRetornaCdAplicacaoID before it is placed after the
                    ' 20-character label.
                    If Not IsNull(glbSnapShot2("cdAplicacao").Value) Then
                        Call modSUPRINT.supMontaLinha(locLinha, "Código de Aplicação:",
                                                      20, "E", 5)

                        Call modFuncoesGerais.subMontaColunaCodAplicacao(locLinha,
                            modFuncoesGerais.fugRetornaCdAplicacaoID(glbSnapShot2("cdAplicacao").Value),
                            26, 40, 1, 0, 0)

                        Call modSUPRINT.supImprimeLinha(locLinha, "")
                    End If

                    ' The description wraps at 120 characters, while the header lines above wrap
                    ' at 100.
                    Call modSUPRINT.supWordWrapString(
        "Descrição: " & glbSnapShot2("nmtransferencia").Value, 120, 4, True)

                    glbSnapShot2.MoveNext()
                End While

                ' glbSnapShot2 is closed here because it is reopened for the next transfer.
                glbSnapShot2.Close()

                ' A blank line separates one transfer from the next.
                Call modSUPRINT.supImprimeLinha("", "")
                glbSnapShot1.MoveNext()
            End While

            glbSnapShot1.Close()

            Call modSUPRINT.supImprimeLinha("", "")

            ' The footer is printed before supFinalizaRelatorio closes the report.
            Call modImpressaoRelatorios.ImprimeRodapeRelatorioRel()

            Call modSUPRINT.supFinalizaRelatorio()
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' The row is copied only when the grid has at least one row and either of two cases holds. In
    ''' the first, the current row has a positive cdFonteRecurso and a non-empty cdAplicacao. In the
    ''' second, glfExisteFonteRecursoZero or glfExisteDetalhamentoZero is set. Rows that fail both
    ''' cases are not recorded.
    ''' </summary>
    Public Sub trgTransferenciaFinanceiraFRsubAntesExcluir()
        Dim locCDAplicacao As Object = Nothing

        ' se o grid possuir mais de uma linha preenchidas (linhas com Fonte de Recursos e Descrição preenchidas)
        If glfGridData.Dados.Count > 0 And
            ((glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger > 0 And
              glfGridData.Dados.FieldByName("cdAplicacao").AsString <> "") Or
             glfExisteFonteRecursoZero Or
             glfExisteDetalhamentoZero) Then

            ' grava dados da deleção no banco de dados
            glfContainerAuxGridExcluiLinha.Insert()

            ' The four copied fields are source, application, description and transferred amount,
            ' all read from the grid's current row.
            glfContainerAuxGridExcluiLinha.FieldByName("cdFonteRecurso").AsInteger =
                glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger

            ' cdAplicacao is stored without its display mask, as returned by supTiraMascara.
            glfContainerAuxGridExcluiLinha.FieldByName("cdAplicacao").AsString =
                modSULIB.supTiraMascara(glfGridData.Dados.FieldByName("cdAplicacao").AsString, locCDAplicacao)

            glfContainerAuxGridExcluiLinha.FieldByName("nmTransferencia").AsString =
                glfGridData.Dados.FieldByName("nmTransferencia").AsString

            glfContainerAuxGridExcluiLinha.FieldByName("vlTransferidoFR").AsCurrency =
                glfGridData.Dados.FieldByName("vlTransferidoFR").AsCurrency
        End If
    End Sub

    ' Após inserir uma linha
    Public Sub trgTransferenciaFinanceiraFRsubDepoisInserir()
        ' habilita o botão Grava
        If glfGridData.Dados.Count > 1 Then
            ' The button is only enabled here, and only once the grid holds at least two rows.
            ' This handler never disables it.
            sbbButtonBar.ButtonEnabled("Grava") = True
        End If
    End Sub

End Class
