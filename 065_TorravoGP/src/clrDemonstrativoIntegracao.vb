' Holds the controller logic for an accounting-integration report screen: it loads calculation
' types and calculation sequences into combos, handles the date and integration-type lookup
' buttons, and validates fields as focus leaves them. ClassificaArray reads the rows of the
' working table named by LocNomeTabela, in lotação and classification order, into
' LocIntegracaoLotacao and then calls DestroiTabelaTemp. Analisar_Quebra_De_Nivel keeps a stack of
' running totals in locTabNiveis, with locIndNivel as its top. When the level read changes, it
' folds each closed level into its parent and prints that level's totals.
Option Explicit On

Imports GPForms
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrDemonstrativoIntegracao
    Inherits SULibrary.SUControlador

    Dim locBaseDados As DAODatabase
    Dim snpFicha As DAORecordset
    Dim snpContaContabil As DAORecordset
    Dim snpContaCorrente As DAORecordset
    Dim snpOrganograma As DAORecordset
    Dim snpFormatacao As DAORecordset
    Dim snpFormatacaoArquivo As DAORecordset
    Dim snpCampo As DAORecordset
    Dim snpFeriado As DAORecordset
    Dim snpTipoIntegracao As DAORecordset
    Dim snpWork As DAORecordset
    Dim snpParametrosIntegracao As DAORecordset
    Dim locDtMovimento
    Dim locPrimeiraVez As Short
    Dim locBanco As Short
    Dim locNumeroSequencial As Short
    Dim locNrBytesRegistro As Short
    Dim locTotalLancamentos As Short
    Dim locErro As Short
    Dim locNrDiasUteis As Short
    Dim locAgencia As Short
    Dim locValorTotal As Decimal
    Dim LocCdOrganogramaContabil As Short
    Dim LocContadorInt As Short
    Dim locTpCalculo As Short
    Dim LocTipoObrigacao(,) As String
    Dim LinhaTrabalho() As String
    ''' <summary>
    ''' One entry per row of the working table, filled from index 1 by ClassificaArray; index 0 is
    ''' left unused.
    ''' </summary>
    Dim LocIntegracaoLotacao() As typIntegracaoLotacao
    Dim LocNiveis() As String
    Dim locNivelInteg As Short
    Dim LocIntOk As Short
    Dim LocInTotalFilial As Short
    ''' <summary>
    ''' Stack of per-level totals indexed by depth; locIndNivel points at the level currently being
    ''' accumulated.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    Dim locIndNivel As Short
    Dim snpControleQuebra As DAORecordset
    Dim locImprimeCabecalho As Short
    Dim locImprimeTotal As Short
    Dim LocTamanhoMascara As Short
    Dim LocSaltarPagina As Short
    Dim locContaReg As Double
    Dim locTotal As Double
    Dim LocUsaCopias As Short
    Dim LocLoading As Boolean

    ''' <summary>
    ''' Expects snpControleQuebra to be on the record just read and NivelLido to be that record's
    ''' level; the unwinding branch uses NivelLido directly as an index into locTabNiveis.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim locContador As Short
        Dim locColuna As Short

        ' A deeper level opens a new stack entry on top of the current one, without printing
        ' anything.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' Same level but a new lotação: the finished lotação's totals are added into the
            ' parent entry, printed, then its entry is reset for the next one.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                locTabNiveis(locIndNivel - 1).ValAnt = locTabNiveis(locIndNivel - 1).ValAnt + locTabNiveis(locIndNivel).ValAnt
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                ' The 18 value columns are rolled up one by one, along with ValAnt, ValAtu and
                ' reglidos.
                For locColuna = 1 To 18
                    locTabNiveis(locIndNivel - 1).Valor(locColuna) = locTabNiveis(locIndNivel - 1).Valor(locColuna) + locTabNiveis(locIndNivel).Valor(locColuna)
                Next locColuna
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
        Else
            ' Shallower level: each entry from the top down to NivelLido is closed. For example,
            ' with locIndNivel 3 and NivelLido 1, entries 3 and 2 are added into their parents,
            ' printed and reset with -1, and entry 1 is printed and reset with 0.
            For locContador = locIndNivel To NivelLido Step -1
                ' Entry 0 has no parent, so at depth 0 the totals are only printed.
                If locContador > 0 Then
                    locTabNiveis(locContador - 1).ValAnt = locTabNiveis(locContador - 1).ValAnt + locTabNiveis(locContador).ValAnt
                    locTabNiveis(locContador - 1).ValAtu = locTabNiveis(locContador - 1).ValAtu + locTabNiveis(locContador).ValAtu
                    For locColuna = 1 To 18
                        locTabNiveis(locContador - 1).Valor(locColuna) = locTabNiveis(locContador - 1).Valor(locColuna) + locTabNiveis(locContador).Valor(locColuna)
                    Next locColuna
                    locTabNiveis(locContador - 1).reglidos = locTabNiveis(locContador - 1).reglidos + locTabNiveis(locContador).reglidos
                End If
                Imprimir_Totais_Por_Nivel(locContador)
                If locContador > NivelLido Then
                    Inicializar_Array_De_Niveis(locContador, -1)
                Else
                    Inicializar_Array_De_Niveis(locContador, 0)
                End If
            Next locContador
            ' A Step -1 loop ends with locContador one below NivelLido, so the new top is
            ' NivelLido, or 0 when NivelLido is 0 (locContador ends at -1).
            locIndNivel = If(locContador >= 0, locContador + 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Fills cboTipoCalculo with descriptions in cdTipoCalculo order; if the recordset cannot be
    ''' created, the combo is left as it was.
    ''' </summary>
    Private Sub carregaTpCalculo()
        Dim rsTpCalculo As DAORecordset
        If Not supCreateRecordset("SELECT * 
                         FROM TipoCalculo 
                        ORDER BY cdtipoCalculo ", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsTpCalculo) Then Exit Sub
        While Not rsTpCalculo.EOF
            cboTipoCalculo.AddItem(rsTpCalculo("dsTipoCalculo").Value, -1)
            rsTpCalculo.MoveNext()
        End While
        rsTpCalculo.Close()
    End Sub

    ''' <summary>
    ''' On leaving the calculation-type combo, this validates it, and for type 9 it locks the date
    ''' range to the employee-selection dates; it then reloads cboSqCalculo for the chosen type and
    ''' end date.
    ''' </summary>
    Public Sub cboTipoCalculo_Leave()
        Dim rsTpCalculo As DAORecordset

        Try

            If Not supValidaCampo(cboTipoCalculo) Then
                Return
            End If
            TesteTpCalculo()

            ' locTpCalculo is read right after TesteTpCalculo runs, so its value here is whatever
            ' that call leaves.
            If locTpCalculo = 9 Then
                ' The competence date goes into the SQL as a #mm/dd/yyyy# date literal built from
                ' glbDtRef.
                If Not supCreateRecordset("SELECT * 
                             FROM HabilitacaoCalculo
                            WHERE dtCompetencia =#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#
                              AND TpCalculo     = 9", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTpCalculo) Then Exit Sub
                If Not rsTpCalculo.EOF Then
                    mskdtDe.Enabled = False
                    mskdtAte.Enabled = False
                    mskdtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                    mskdtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
                Else
                    mskdtDe.Enabled = False
                    mskdtAte.Enabled = False
                    mskdtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                    mskdtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
                End If
            Else
                ' For any type other than 9 the user can edit the date range.
                mskdtDe.Enabled = True
                mskdtAte.Enabled = True
            End If
            ' This uses mskdtAte after the branch above, so for type 9 the end date comes from
            ' dadosSelecaoFuncionario.
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtAte.FormattedText)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Finally also runs after the Exit Sub above, so the recordset is closed on every path
            ' where it was opened.
            If Not rsTpCalculo Is Nothing Then
                rsTpCalculo.Close()
            End If
        End Try
    End Sub

    Public Sub chkProvisao_Leave()
        Try

            If Not supValidaCampo(chkProvisao) Then
                Return
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the ORDER BY from LocInTotalFilial, so that with branch totals the rows are grouped
    ''' by cdFilial before lotação.
    ''' </summary>
    Private Sub ClassificaArray()
        Dim locContador As Short

        Dim rsWork As DAORecordset

        Dim locComando As String

        locComando = "SELECT * FROM " + LocNomeTabela
        If LocInTotalFilial Then
            locComando += " ORDER BY cdFilial, cdLotacao, cdTipoClassificacao"
        Else
            locComando += " ORDER BY cdLotacao, cdTipoClassificacao"
        End If

        If Not supCreateRecordset(locComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsWork) Then
            Return
        End If

        Redim6(LocIntegracaoLotacao, 0, 0)
        ' The rows are read through a clone, and the original recordset is closed at once.
        snpWork = rsWork.Clone
        rsWork.Close()

        If Not snpWork.EOF Then

            ' With DAO, RecordCount is only complete after moving to the last record, so the
            ' cursor goes to the end and back before the array is sized.
            snpWork.MoveLast(0)
            snpWork.MoveFirst()

            ' The array is sized 0..RecordCount so that records map to indexes 1..RecordCount;
            ' with no rows it keeps only element 0.
            Redim6(LocIntegracaoLotacao, 0, snpWork.RecordCount)

            For locContador = 1 To snpWork.RecordCount
                LocIntegracaoLotacao(locContador).cdVerba = snpWork("cdVerba").Value
                If LocInTotalFilial Then
                    ' With branch totals, lotação "0" is replaced by the branch code padded to two
                    ' digits, e.g. cdFilial 3 becomes "03".
                    If snpWork("cdLotacao").Value = "0" Then
                        LocIntegracaoLotacao(locContador).cdLotacao = Format6(snpWork("cdFilial").Value, "00", 0, 0)
                    Else
                        LocIntegracaoLotacao(locContador).cdLotacao = snpWork("cdLotacao").Value
                    End If
                Else
                    LocIntegracaoLotacao(locContador).cdLotacao = snpWork("cdLotacao").Value
                End If
                LocIntegracaoLotacao(locContador).CdTipoClassificacao.Value = snpWork("CdTipoClassificacao").Value
                ' A null dsVariavel or dsConta becomes a single space; dsConta is also trimmed.
                LocIntegracaoLotacao(locContador).dsVariavel = If(IsNull(snpWork("dsVariavel").Value), " ", snpWork("dsVariavel").Value)
                LocIntegracaoLotacao(locContador).dtLancamento = snpWork("dtLancamento").Value
                LocIntegracaoLotacao(locContador).idLancamento.Value = snpWork("idLancamento").Value
                LocIntegracaoLotacao(locContador).tpNatureza.Value = snpWork("tpNatureza").Value
                LocIntegracaoLotacao(locContador).vlLotacao = snpWork("vlLotacao").Value
                LocIntegracaoLotacao(locContador).dsConta = If(IsNull(snpWork("dsConta").Value), " ", Trim(snpWork("dsConta").Value))
                LocIntegracaoLotacao(locContador).cdFilial = snpWork("cdFilial").Value
                snpWork.MoveNext()
            Next locContador
        End If
        snpWork.Close()

        ' The working table is dropped once it has been read, so this can run only once per fill
        ' of that table.
        Call DestroiTabelaTemp()
    End Sub

    ''' <summary>
    ''' Only the "Seleciona" event is handled; other events are ignored. Errors are shown in a
    ''' message box instead of going to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub mskDtAte_ButtonClick()

        Try

            ' On desktop the calendar is placed at the date field's screen position; the modal
            ' Show(1) waits until a date is picked or the calendar is closed.
            If supAmbienteDesktop() Then
                glbTopCalendario = Form.Top + CObj(mskdtAte).Top
                glbLeftCalendario = Form.Left + CObj(mskdtAte).Left
            End If

            frmCalendario.Show(1, Nothing)

            ' An empty glbdtCalendario means no date was picked, so the field keeps its text.
            If (glbdtCalendario <> "") Then
                mskdtAte.Text = glbdtCalendario
            End If

            supVoltaCampo(mskdtAte)

            ' Moves focus on to the next control as if the user had pressed Tab.
            SendKeys("{TAB}", False)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtDe_ButtonClick()

        Try

            If supAmbienteDesktop() Then
                glbTopCalendario = Form.Top + CObj(mskdtDe).Top
                glbLeftCalendario = Form.Left + CObj(mskdtDe).Left
            End If

            frmCalendario.Show(1, Nothing)

            If (glbdtCalendario <> "") Then
                mskdtDe.Text = glbdtCalendario
            End If

            supVoltaCampo(mskdtDe)

            SendKeys("{TAB}", False)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdtipointegracao_ButtonClick()

        Try
            DoEvents6()

            ' The generic lookup reads its table, columns, titles and SQL from these globals, so
            ' they must all be set before supConsultaTabela is called.
            glbParametro = mskcdtipointegracao.Text
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Integração"
            glbNomeTabela = "TipoIntgracao"
            glbCampo = "[CdTipoIntegracao] [dsTipoIntegracao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdTipoIntegracao"
            glbSQL = " SELECT * FROM TipoIntegracao "
            ' Only integration types with codes below 100 are offered, sorted by description.
            glbSQL &= " WHERE cdTipoIntegracao < 100"
            glbSQL &= " ORDER BY dsTipoIntegracao"
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdtipointegracao.Text = glbItemSelect
                ' glbItemSelect is cleared after use so that a later lookup does not pick up this
                ' selection.
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#Region "Variaveis Criadas Para a Designer"
    ''' <summary>
    ''' Declared WithEvents so the handlers above can be wired to these controls.
    ''' </summary>
    Public WithEvents cboTipoCalculo As SUControls.ISUComboBox
    Public WithEvents mskdtDe As SUControls.ISUMask
    Public WithEvents mskdtAte As SUControls.ISUMask
    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents chkProvisao As SUControls.ISUCheckBox
    Friend WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskcdtipointegracao As SUControls.ISUMask
    Friend WithEvents lblmsg As SUControls.ISULabel
    Friend WithEvents chkFolha As SUControls.ISUCheckBox
    Friend WithEvents optDtCompetencia As SUControls.ISUOptionButton
    Friend WithEvents frmProvisao As SUControls.ISUFrame
    Friend WithEvents optProvisaoMes As SUControls.ISUOptionButton
    Friend WithEvents optDtPagto As SUControls.ISUOptionButton
    Friend WithEvents optProvisaoIntegral As SUControls.ISUOptionButton
    Friend WithEvents pnlPercentual As SUControls.SUSSPanel
#End Region

End Class
