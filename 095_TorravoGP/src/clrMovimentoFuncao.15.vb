' Supports an employee function-movement screen. Helper lookups read the Orgao and Cargo tables,
' Limpa_form resets the fields, grids and module arrays, ReabreArquivo reloads data in one of two
' modes, and the grid click handler steers the cursor or opens the legal-act form. Queries are
' built in the shared glbSQL. Two of the lookups read through the shared glbSnapShot, so neither
' value should be relied on across these calls. lofEfetuouLeitura is cleared by Limpa_form and set
' by ReabreArquivo, marking whether data has been loaded.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrMovimentoFuncao
    Inherits SUControlador

    ''' <summary>
    ''' Returns cdOrgaoReduzido of the first Orgao row whose code matches the mask-stripped input,
    ''' or 0 when there is no row or the query fails.
    ''' </summary>
    Private Function leituraOrgaoFaixa(ByVal PCdOrgao As Object) As Short
        Dim wCdOrgao As String = ""
        leituraOrgaoFaixa = 0
        Dim wTamanho As Short
        wCdOrgao = supTiraMascara(CStr(PCdOrgao), wTamanho)
        ' Doubling apostrophes keeps a code such as O'1 inside the literal as 'O''1'.
        glbSQL = "SELECT * FROM Orgao where Cdorgao = '" & Replace(wCdOrgao, "'", "''") & "'"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                ' CShort throws on a null column or a value outside the Short range, and with no
                ' Try here the exception reaches the caller.
                leituraOrgaoFaixa = CShort(glbSnapShot("cdOrgaoReduzido").Value)
            End If
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Resets the screen for a new search and reports any error through supTrataErro.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            VB6Methods.DoEvents6()
            ' With both identity fields enabled, the employee and its globals are wiped and focus
            ' goes to the name. Otherwise only the inputs are re-enabled, keeping their values.
            ' While fraSelecao is visible neither branch runs, but the rest still resets.
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled And Not fraSelecao.Visible Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                glbnmFuncionario = ""
                glbCdMatricula = ""
                glbSqContrato = 0
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            ElseIf Not fraSelecao.Visible Then
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                supVoltaCampo(txtCdMatricula)
            End If
            LblNaOrgao.Caption = ""
            lbldsCargo.Caption = ""
            lbldsFaixaSal.Caption = ""
            locNrSequenciaFaixa = ""
            LocNrSequenciaLimite = ""
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdSit.Clear()
            mskCargo.Clear()
            mskMotivoSal.Clear()
            mskLocal.Clear()
            LocMantemFormAberto = False
            chkGera.Value = 1
            ' ReDim to 0 leaves one empty element, so index 0 stays valid for the grid code.
            ReDim LocMovimento(0)
            trgMovimentoFuncao.Clear()
            trgMovimentoFuncao.Rows = 0
            trgMovimentoFuncao.Refresh(0)
            ReDim LocMovimentoSeq(0)
            ReDim ArrayAnterior(0)
            trgMovimentoSeleciona.Clear()
            trgMovimentoSeleciona.Rows = 0
            trgMovimentoSeleciona.Refresh(0)
            ' Columns 1 to 4 are made editable again so the next load starts from a known state.
            trgMovimentoFuncao.Column(1).Editable = True
            trgMovimentoFuncao.Column(2).Editable = True
            trgMovimentoFuncao.Column(3).Editable = True
            trgMovimentoFuncao.Column(4).Editable = True
            trgMovimentoFuncao.Refresh(0)
            glbCdAtivo = 0
            lofEfetuouLeitura = False
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns dsCargo for the position and, when it exists, builds a three-part salary-band text
    ''' in glbParametro. Val keeps the SQL numeric: "12A" becomes 12 and non-numeric text becomes 0.
    ''' </summary>
    Private Function ProcuraCargo(ByVal pCargo As Object, ByVal PcdEstruturaSalarial As Object, ByVal PGrupoFaixaSalarial As Object, ByVal PSequencia As Object, ByVal PMostra As Object) As String
        ProcuraCargo = ""
        glbSQL = "SELECT * FROM Cargo where cdCargo = " & Val(pCargo)
        Dim rsCargo As DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, rsCargo) = True Then
            If Not rsCargo.EOF Then
                ProcuraCargo = CStr(rsCargo("dsCargo").Value)
                ' The band parameters go through CShort, so non-numeric or out-of-range values
                ' throw here.
                glbItemSelect = ProcuraSalarioFaixa(CShort(PcdEstruturaSalarial), CShort(PGrupoFaixaSalarial), CShort(PSequencia), "")
                glbParametro = supRetiraRetorno()
                ' Statement order matters: glbParametro still holds only the first retrieved value
                ' when it is passed as the SalarioEstrutura key for dsMascara, and the second
                ' value is formatted with that mask.
                glbParametro = glbParametro & "-" & supEditaMascara(supRetiraRetorno(), BuscaDescricao("SalarioEstrutura", glbParametro, "cdEstruturaSalarial", "dsMascara", ""))
                glbParametro = glbParametro & "-" & supRetiraRetorno()
                ' glbParametro and glbItemSelect are updated even when PMostra is false, and only
                ' the label depends on it.
                If CBool(PMostra) Then
                    lbldsFaixaSal.Caption = glbParametro
                End If
            End If
            rsCargo.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns dsCargo for the code or an empty string. CStr(Val(...)) turns "007" into "7" in the
    ''' query.
    ''' </summary>
    Private Function ProcuraFuncao(ByVal pFuncao As Object) As String
        ProcuraFuncao = ""
        glbSQL = "Select * from Cargo"
        glbSQL = glbSQL & " where Cargo.cdCargo = " & CStr(Val(pFuncao))
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                ProcuraFuncao = CStr(glbSnapShot("dsCargo").Value)
            End If
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Reloads the grid according to the selected option. If neither option is set, it only clears
    ''' the arrays and marks the read as done.
    ''' </summary>
    Private Sub ReabreArquivo()
        ReDim LocMovimento(0)
        ReDim ArrayAnterior(0)
        ReDim LocMovimentoSeq(0)
        Me.Form.Enabled = False
        If optMatricula.Value Then
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = False
            ' Val drops leading zeros, so "00123" is stored as 123.
            LoccdMatricula = Val(glbCdMatricula)
            FuncionarioEspecifico()
        ElseIf optValor.Value Then
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, True, True)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Me.Form, True, True)
            InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
            InstanciaProgressoAtualiza("", "Aguarde...", "", "", 0)
            ' LocMantemFormAberto stays True only while the general table load runs under the
            ' progress window.
            LocMantemFormAberto = True
            VB6Methods.DoEvents6()
            FuncionarioGeralTabela()
            InstanciaProgressoDestroi()
            LocMantemFormAberto = False
        End If
        ' The form is re-enabled and the pointer restored after either branch.
        Me.Form.Enabled = True
        lofEfetuouLeitura = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Sub TrgMovimentoFuncao_Click()
        Try
            ' Se a Coluna zero estiver limpa força digitação da coluna 1
            If LocMovimento(trgMovimentoFuncao.RowIndex).campo1 = "" Then
                trgMovimentoFuncao.ColumnIndex = 1
                Exit Sub
            Else
                ' Redirects the cursor according to the clicked column of the current row.
                Select Case trgMovimentoFuncao.ColumnIndex
                Case 7 ' situacao
                    trgMovimentoFuncao.ColumnIndex = 7

                ' Columns 17 and 18 need a real value in campo1. An empty value or "0" sends the
                ' cursor back to column 1.
                Case 17
                    If LocMovimento(trgMovimentoFuncao.RowIndex).campo1 = "0" Or LocMovimento(trgMovimentoFuncao.RowIndex).campo1 = "" Then
                        trgMovimentoFuncao.ColumnIndex = 1
                        Exit Sub
                    End If
                Case 18
                    If LocMovimento(trgMovimentoFuncao.RowIndex).campo1 = "0" Or LocMovimento(trgMovimentoFuncao.RowIndex).campo1 = "" Then
                        trgMovimentoFuncao.ColumnIndex = 1
                        Exit Sub
                    End If

                ' Column 20 opens the legal-act form only when campo8 and campo9 are both dates.
                ' Otherwise the cursor goes to column 18.
                Case 20
                    If VB6Methods.IsDate6(LocMovimento(trgMovimentoFuncao.RowIndex).campo8) And VB6Methods.IsDate6(LocMovimento(trgMovimentoFuncao.RowIndex).campo9) Then
                        ' CDbl then CInt rounds a fractional text, so "12.7" becomes 13.
                        ' Non-numeric text throws and lands in the Catch.
                        glbCdMatriculaAtoL = CInt(CDbl(glbCdMatricula))
                        GlbSqContratoAtoL = mskSqContrato.Text
                        GlbcdTipoMovimentoAto = 3
                        GlbcdTipoEfetividade = 0
                        glbItemSelect = "MC@ "
                        ' The selection string is "MC@ @" followed by campo8, campo9, campo1 and
                        ' campo10, each separated by @.
                        glbItemSelect = glbItemSelect & "@" & LocMovimento(trgMovimentoFuncao.RowIndex).campo8 & "@" & LocMovimento(trgMovimentoFuncao.RowIndex).campo9 & "@" & LocMovimento(trgMovimentoFuncao.RowIndex).campo1 & "@" & LocMovimento(trgMovimentoFuncao.RowIndex).campo10
                        If VB6Methods.IsDate6(LocMovimento(trgMovimentoFuncao.RowIndex).campo8) And VB6Methods.IsDate6(LocMovimento(trgMovimentoFuncao.RowIndex).campo9) Then
                            glbDocumentoLegal.ChamaMovimento = 1
                            glbDocumentoLegal.InModulo = "MC"
                            glbFrmMovimentoLegalIndividual = True
                            glbNmModulo = "MOFU"
                            Dim frmObj As clrCadastraAtoLegal = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
                            supLePermissoesFuncao(sbbButtonBar.Menu)
                            supAbreFormModal(frmObj, "", True)
                            ' A TAB is sent after the modal form closes to move focus on from this
                            ' cell.
                            modRotinas.SendKeys("{TAB}", False)
                        End If
                    Else
                        trgMovimentoFuncao.ColumnIndex = 18
                        Exit Sub
                    End If
                ' A click on the Motivo column moves the cursor to column 3.
                Case 4 'Motivo
                    trgMovimentoFuncao.ColumnIndex = 3

                Case 19 'natureza
                End Select
            End If
        Catch ex As System.Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
