' Prints employee termination (rescisão) documents. A selection dialog can fill a temporary table
' with matching employees, which is then shown in trgDataControl. Otherwise the entries kept in
' locEmissao are shown in trgmatricula. The Visible flag of trgDataControl tells the print routine
' which of the two sources to use. Printing builds one SELECT into SnpRelatorio and hands it,
' along with fields such as LocMascara, LocNmCidade and locLenDtAviso, to the print routine chosen
' by the model combo. Clearing the form restores the default model and returns to the locEmissao
' grid.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports SULibrary
Imports VBLibrary
Imports GP.Comum
Imports GP.Dominio
Imports GP.Dominio.Enums
Imports System
Imports System.Linq

Partial Public Class clrEmissaoRescisao
    Inherits SUControlador
    ''' <summary>
    ''' Bound to the temporary table filled by cmdSeleciona_Click; while visible, printing joins
    ''' that table instead of listing matrículas from locEmissao.
    ''' </summary>
    Public WithEvents trgDataControl As SUControls.ISUGrid
    ''' <summary>
    ''' Shows locEmissao, which is used from index 1; an upper bound of 0 means the list is empty.
    ''' </summary>
    Public WithEvents trgmatricula As SUControls.ISUGrid

    ''' <summary>
    ''' Validates the input, reads company and branch data, builds the employee query, opens
    ''' SnpRelatorio, and then calls one print routine chosen by the model's ItemData.
    ''' </summary>
    Sub sbbButtonBar_Imprime()
        ' **********************************************************************************
        '   Descricao: Processamento da Emissao
        '   Parametros: nenhum
        '   Retorno:
        '   Rotinas:
        ' **********************************************************************************
        Dim locMat As String = ""
        Try
            ' locContador is a shared field; it is reused below as the loop index over locEmissao
            ' and is also used by excluilinha.
            locContador = 0
            ' Only models 0 and 1 need a copy count; a blank field is set to "0" so that both
            ' blank and zero are rejected.
            If CmbModelo.ItemData(CmbModelo.ListIndex) = 0 Or CmbModelo.ItemData(CmbModelo.ListIndex) = 1 Then
                If mskNrVias.Text = "" Then mskNrVias.Text = "0"
                If mskNrVias.Text = "0" Then
                    Call supSMsgBox("Informe o número de vias.", vbExclamation)

                    Call supVoltaCampo(mskNrVias)
                    Exit Sub
                End If
            End If

            ' In manual mode there must be at least one entry, and a single grid row with a blank
            ' matrícula counts as nothing selected.
            If Not trgDataControl.Visible Then
                If VB6ArrayMethods.UBound6(locEmissao, 1) = 0 Then
                    Call supSMsgBox("Matrícula sem registro de rescisão.", vbExclamation)

                    Call supVoltaCampo(trgmatricula)
                    Exit Sub
                ElseIf (trgmatricula.Rows = 1 And locEmissao(1).cdMatricula = "") Then
                    Call supSMsgBox("Nenhuma matrícula foi selecionada.", vbExclamation)

                    Call supVoltaCampo(trgmatricula)
                    Exit Sub
                End If
            End If

            Call LeituraEmpresa()
            Call LeFilial()

            ' The branch address is read in one of two ways depending on whether a street code is
            ' set.
            If LocCdLogradouro > 0 Then
                Call LeituraPosicaoLogrFilial()
            Else
                Call LeituraEnderecoFilial()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            LocNmCidade = LeMunicipio(loccdpais, loccdUF, locCdMunicipio)

            glbSQL = "Select Pessoa.CdPessoa, Pessoa.NmPessoa, Pessoa.nmFuncionario, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, "
            glbSQL = glbSQL & " Pessoa.SgEstadoCarteira , Pessoa.CdLogradouro, Pessoa.NrSegmento, "
            glbSQL = glbSQL & " Pessoa.DsComplLogradouro , Pessoa.TpSexo, Pessoa.CdEstadoCivil, "
            glbSQL = glbSQL & " Pessoa.cdPais, Pessoa.cdUF, Pessoa.CdMunicipio, Pessoa.nmMae, Pessoa.NrPis, "
            glbSQL = glbSQL & " Pessoa.dtNascimento , Pessoa.nrCPF, Pessoa.NrEndereco, Pessoa.DtNascimento, "
            glbSQL = glbSQL & " Filial.NrAgenciaContaFgts, Filial.NrBancoContaFgts, "
            glbSQL = glbSQL & " Lotacao.cdLotacao, Lotacao.NmLotacao, Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdCargo, Funcionario.cdTipoContaCorrente, "
            glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.DtOpcaoFgts, Funcionario.InOpcaoFgts, "
            glbSQL = glbSQL & " Funcionario.NrContaFgts, Funcionario.CdEscalaTrabalho, Funcionario.CdLocal, "
            glbSQL = glbSQL & " Funcionario.cdFilial, Funcionario.DtAvisoPrevio, Funcionario.DtRescisao, "
            glbSQL = glbSQL & " Funcionario.dtCalcRescisao, Funcionario.CdDesligamento, cdVinculoEmpregaticio, "
            glbSQL = glbSQL & " Funcionario.NrBancoContaCorrente, Funcionario.NrAgenciaContaCorrente, "
            glbSQL = glbSQL & " Funcionario.NrContaCorrente, Funcionario.dgContaCorrente "
            ' Organogram codes above 100 switch the lotação join to cdLotacaoQuebra and add
            ' TMPSELECAOMATRICULAQUEBRA; the same test at each later branch must stay consistent,
            ' or the query will reference columns from a table it does not include.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & ", cdLotacaoQuebra "
            End If

            glbSQL = glbSQL & " FROM Funcionario,Pessoa,Lotacao,Filial,Local "
            If trgDataControl.Visible Then
                glbSQL = glbSQL & ", " & locNomeTabela
            End If
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If
            glbSQL = glbSQL & " WHERE local.cdLocal = funcionario.CdLocal "
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                glbSQL = glbSQL & " AND Lotacao.cdLocal = local.cdLocal "
            End If

            glbSQL = glbSQL & " AND Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' The break table is filled before the query runs; its rows are then limited to
                ' the current user by the cdUsuario and nrUsuario conditions added below.
                GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            If trgDataControl.Visible Then
                ' In selection mode the employees are limited by joining on both matrícula and
                ' contract sequence of the temporary table.
                glbSQL = glbSQL & " and (Funcionario.cdMatricula = " & locNomeTabela & ".cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = " & locNomeTabela & ".sqContrato)"
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " and cdMatriculaTMP = cdMatricula"
                glbSQL = glbSQL & " and sqContratoTMP = sqContrato"
                glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
                glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            End If

            glbSQL = glbSQL & " AND Funcionario.CdPessoa = Pessoa.CdPessoa "
            glbSQL = glbSQL & " AND Filial.cdFilial = Funcionario.cdFilial"
            If Not (trgDataControl.Visible) Then
                glbSQL = glbSQL & " AND ("
                For locContador = 1 To VB6ArrayMethods.UBound6(locEmissao, 1)
                    If locEmissao(locContador).cdMatricula <> "" Then
                        ' Drops the second-to-last character of the matrícula before the numeric
                        ' conversion, e.g. "1234-5" (length 6) becomes Mid(1,4)="1234" plus
                        ' Mid(6,1)="5", giving 12345; if the remaining text is not numeric, CLng
                        ' raises an error that goes to the Catch.
                        locMat = Mid(locEmissao(locContador).cdMatricula, 1, VB6Methods.Len6(locEmissao(locContador).cdMatricula) - 2) & Mid(locEmissao(locContador).cdMatricula, VB6Methods.Len6(locEmissao(locContador).cdMatricula), 1)
                        ' The " OR " separator is written before every non-blank entry except the
                        ' one at index 1.
                        If locContador <> 1 Then
                            glbSQL = glbSQL & " OR "
                        End If

                        glbSQL = glbSQL & "(Funcionario.CdMatricula = " & CLng(locMat) & " and Funcionario.SqContrato = " & CLng(locEmissao(locContador).Sqcontrato) & ")"
                    End If
                Next
                glbSQL = glbSQL & ")"
            End If

            ' Only selection mode gets an ORDER BY: "A" sorts by name, anything else by matrícula.
            If trgDataControl.Visible Then
                glbSQL = glbSQL & " ORDER BY "
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    glbSQL = glbSQL & "Pessoa.NmPessoa"
                Else
                    glbSQL = glbSQL & "Funcionario.cdMatricula"
                End If
            End If

            ' If the recordset cannot be opened, the routine exits without a message and the form
            ' is not cleared.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsForwardOnly, glbPlataforma, SnpRelatorio) Then Exit Sub

            If SnpRelatorio.EOF Then
                Call supSMsgBox("Não existem registros para esta opção.", vbExclamation)
            Else
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' The aviso prévio date length is measured only on the first record, before the
                ' print routine moves through the recordset.
                If IsNull(SnpRelatorio("dtAvisoPrevio").Value) Then
                    locLenDtAviso = 0
                Else
                    locLenDtAviso = VB6Methods.Len6(SnpRelatorio("dtAvisoPrevio").Value)
                End If

                ' ItemData 0 to 5 each map to one layout; any other value prints nothing but still
                ' runs the cleanup below.
                If CmbModelo.ItemData(CmbModelo.ListIndex) = 0 Then
                    Call ImpressaoNormal()
                ElseIf CmbModelo.ItemData(CmbModelo.ListIndex) = 1 Then
                    Call ImpressaoNormal302()
                ElseIf CmbModelo.ItemData(CmbModelo.ListIndex) = 2 Then
                    Call ImpressaoTecnoformas()
                ElseIf CmbModelo.ItemData(CmbModelo.ListIndex) = 3 Then
                    Call ImpressaoTilibra()
                ElseIf CmbModelo.ItemData(CmbModelo.ListIndex) = 4 Then
                    Call ImpressaoAgaprint()
                ElseIf CmbModelo.ItemData(CmbModelo.ListIndex) = 5 Then
                    Call ImpressaoNormal302TermoExoneracao()
                End If
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' This runs both after printing and after the "no records" message, so the recordset
            ' is closed and the form cleared in both cases.
            SnpRelatorio.Close()

            Call LimpaForm()

            Call supVoltaCampo(CmbModelo)

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the form for a new print, sets the default model from the InstalacaoRescisao table,
    ''' and returns to the manual matrícula grid.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        sbbButtonBar.Buttons("Imprime").Enabled = True

        Call LimpaForm()

        ' Writes -1 into the ItemData of the currently selected entry, so none of the model
        ' branches in Imprime match until a valid value is set again.
        CmbModelo.ItemData(CmbModelo.ListIndex) = -1

        CboTipoCalculo.ListIndex = -1

        glbSQL = "InstalacaoRescisao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsForwardOnly, glbPlataforma, SnpInstalacaoRescisao) Then Exit Sub


        If SnpInstalacaoRescisao.EOF = False Then

            ' Installation setting 1 maps to ItemData 2, 2 maps to 3, and any other value maps to
            ' 4; if the table has no rows, the -1 from above stays.
            If SnpInstalacaoRescisao("InModeloRescisao").Value = 1 Then
                CmbModelo.ItemData(CmbModelo.ListIndex) = 2
            ElseIf (SnpInstalacaoRescisao("InModeloRescisao").Value = 2) Then
                CmbModelo.ItemData(CmbModelo.ListIndex) = 3
            Else
                CmbModelo.ItemData(CmbModelo.ListIndex) = 4
            End If
        End If

        CboTipoCalculo.ListIndex = 0

        Call supVoltaCampo(CmbModelo)

        ' From here on, grid errors are ignored, so a failed Clear or Refresh does not stop the
        ' reset.
        On Error Resume Next

        trgmatricula.Visible = True
        trgDataControl.Visible = False

        ' The row index is reset only when rows exist, before the grid is cleared and redrawn
        ' empty.
        If trgDataControl.Rows > 0 Then
            trgDataControl.RowIndex = 0
        End If

        trgDataControl.Clear()

        Call trgDataControl.Refresh(0)
    End Sub

    ''' <summary>
    ''' Shows the selection dialog, collects the employees that have a termination record and
    ''' matching financial entries into a new temporary table, and binds that table to
    ''' trgDataControl.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            ' Dismissed employees are included, since the employees being printed are those with
            ' termination records.
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Empties the manual list and switches the visible grid, which is what makes Imprime
            ' use the temporary table.
            ReDim locEmissao(0)
            trgmatricula.Visible = False
            trgDataControl.Visible = True

            trgDataControl.Clear()

            ' Name is "TMP" plus the seconds since midnight, rounded to six digits, e.g. Timer
            ' 45296.7 gives "TMP045297".
            locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            If Not TabelaTempCria() Then Exit Sub

            locTabelaWork = "Funcionario"

            ' A separate work table is built when the selection month differs from the reference
            ' month, or when the cedência or função options are set; otherwise the Funcionario
            ' table is queried directly.
            If (CBool(VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0))) Or _
                dadosSelecaoFuncionario.inCedencia Or _
                dadosSelecaoFuncionario.inFuncao Then

                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            ' Type 1 (Rescisão) filters on the payment date, and type 2 filters on the termination
            ' term date; the same value also filters tpCalculo in FichaFinanceira.
            If CboTipoCalculo.Text = "Rescisão" Then
                locTpCalculo = 1
            Else
                locTpCalculo = 2
            End If

            ' The financial competence is the first day of the dtAte month ("01/mm/yyyy"); with no
            ' dtAte, the full reference date is used.
            If (dadosSelecaoFuncionario.dtAte <> "") Then
                locdtFichaRescisao = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            Else
                locdtFichaRescisao = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            End If

            glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato from Funcionario, HistoricoRescisao"
            glbSQL = glbSQL & " where HistoricoRescisao.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & "   and HistoricoRescisao.sqContrato = Funcionario.sqContrato"
            If locTpCalculo = 1 Then
                glbSQL = glbSQL & "   and HistoricoRescisao.DtPagtoRescisao "
            ElseIf locTpCalculo = 2 Then
                glbSQL = glbSQL & "   and HistoricoRescisao.DtTermoRescisao "
            End If
            ' Dates are written as #mm/dd/yyyy# literals, so the day and month order must stay as
            ' it is.
            glbSQL = glbSQL & "   >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and Exists ( "
            glbSQL = glbSQL & "               SELECT * from FichaFinanceira "
            glbSQL = glbSQL & "                INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
            glbSQL = glbSQL & "                where cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & "                  and sqContrato = Funcionario.sqContrato"
            glbSQL = glbSQL & "                  and dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "                  and tpCalculo = " & locTpCalculo
            ' Only Provento and Provisão entries with sqHabilitacao above 0 count as evidence that
            ' a termination was calculated.
            glbSQL = glbSQL & "                  and tpCategoria In ('" & CategoriaVerba.Provento.GetDescription() & "','" & CategoriaVerba.Provisao.GetDescription() & "')"
            glbSQL = glbSQL & "                  and sqHabilitacao > 0"
            glbSQL = glbSQL & "              ) "

            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            ' When a work table is in use, the finished query is rewritten to read from it instead
            ' of Funcionario.
            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsForwardOnly, glbPlataforma, snpWork) Then Exit Sub


            ' Copies each match into the temporary table; the employee name is wrapped in double
            ' quotes with any embedded quotes doubled, and both status columns get a single space.
            Do While Not snpWork.EOF
                glbSQL = "INSERT INTO " & locNomeTabela & "("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "SqContrato, "
                glbSQL = glbSQL & "nmFuncionario, "
                glbSQL = glbSQL & "dsSituacao, "
                glbSQL = glbSQL & "dscor)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & snpWork("cdMatricula").Value
                glbSQL = glbSQL & ", " & snpWork("Sqcontrato").Value
                glbSQL = glbSQL & ", " & Chr(34) & Replace(ProcuraPessoa(snpWork("cdMatricula").Value), Chr(34), Chr(34) & Chr(34)) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & Space(1) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & Space(1) & Chr(34)

                glbSQL = glbSQL & ")"
                Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsActionQuery, glbPlataforma)
                snpWork.MoveNext()
            Loop

            snpWork.Close()

            glbSQL = "Select * from " & locNomeTabela

            glbSQL = glbSQL & " ORDER BY "
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & locNomeTabela & ".nmFuncionario"
            Else
                glbSQL = glbSQL & locNomeTabela & ".cdMatricula"
            End If

            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsForwardOnly, glbPlataforma, snpMovimento)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' With no matches, the form is cleared and the routine exits; the grids stay switched
            ' to selection mode.
            If snpMovimento.EOF Then
                Call supLimpaForm(MyBase.Form)
                snpMovimento.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            Else
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' locEmissao was reset to index 0, so the manual grid gets zero rows.
                trgmatricula.Rows = VB6ArrayMethods.UBound6(locEmissao, 1)

                trgDataControl.Recordset = snpMovimento
                Call trgDataControl.Refresh(0)
                ' The work table is dropped once the grid is loaded; the temporary table is kept
                ' because Imprime joins it later.
                If UCase(locTabelaWork) <> "FUNCIONARIO" Then
                    glbSQL = "Drop table " & locTabelaWork
                    Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsActionQuery, glbPlataforma)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected manual entry by shifting every later entry down one slot and shrinking
    ''' the array, e.g. with 3 rows and row 2 selected, entry 3 moves to 2 and the upper bound
    ''' becomes 2. Row index 0 is ignored. The loop assumes the grid row count equals the array's
    ''' upper bound. If the list becomes empty, a new blank row is added so that the grid always has
    ''' one line.
    ''' </summary>
    Private Sub excluilinha()
        If trgmatricula.RowIndex > 0 Then
            For locContador = trgmatricula.RowIndex + 1 To trgmatricula.Rows
                locEmissao(locContador - 1).cdMatricula = locEmissao(locContador).cdMatricula
                locEmissao(locContador - 1).Sqcontrato = locEmissao(locContador).Sqcontrato
                locEmissao(locContador - 1).nmFuncionario = locEmissao(locContador).nmFuncionario
                locEmissao(locContador - 1).PcPensaoAlimenticia = locEmissao(locContador).PcPensaoAlimenticia
                locEmissao(locContador - 1).DsObservacao = locEmissao(locContador).DsObservacao
            Next
            ReDim Preserve locEmissao(VB6ArrayMethods.UBound6(locEmissao, 1) - 1)
            If VB6ArrayMethods.UBound6(locEmissao, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                trgmatricula.Rows = VB6ArrayMethods.UBound6(locEmissao, 1)
                Call trgmatricula.Refresh(0)
            End If
        End If
    End Sub
End Class
