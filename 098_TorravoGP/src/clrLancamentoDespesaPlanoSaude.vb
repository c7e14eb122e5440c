' Maintains the expense entries of one employee contract with one operator, plus a read-only grid
' of the instalments each entry was split into, and saves them to LancamentoDespesa and
' LancamentoDespesaParcela. The header is filled in a fixed order: the employee selector fills
' name, matricula and contract, then the operator's Leave locks the header and enables
' chkHistoricoCompleto, whose Leave calls MontaGrid to load rows. The trgDesp events read and
' write glfArrayDesp, whose slot 0 is never shown, and check each edited cell against the
' database. Saving deletes the stored rows in scope and reinserts every grid row in one
' transaction. It then regenerates instalments through funGravaParcelas, which keeps the ones
' VerificaCalculoFechadoData reports closed.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modGPLIB

Public Class clrLancamentoDespesaPlanoSaude
    Inherits SUControlador

    Dim glfExcluiFicha As Boolean
    Dim glfCalculoFechado As Boolean
    ''' <summary>
    ''' Set by trgDesp_Click when it forces the cursor back to the empty date column.
    ''' trgDesp_CellValidate clears it and skips exactly one validation, so the forced move doesn't
    ''' raise a second message.
    ''' </summary>
    Dim glfClick As Boolean
    ''' <summary>
    ''' Receives inMensalidadeValor for the operator and the month of glbDtRef in
    ''' mskcdOperadora_Leave. New starts it as an empty string.
    ''' </summary>
    Dim glfinMensalidadeValor As String
    ''' <summary>
    ''' True from Form_Load until the first Form_Paint, which uses it to clear the form once only.
    ''' </summary>
    Dim glfInPrimeiraVez As Boolean

    ''' <summary>
    ''' Together with glfSqcontrato and the operator code, this is the key of every query on this
    ''' form. The selector event sets it, mskcdOperadora_Leave overwrites it from
    ''' glbCdMatricula/glbSqContrato, and sbbButtonBar_Grava reparses it from txtCdMatricula.
    ''' </summary>
    Dim glfcdMatricula As Integer
    Dim glfSqcontrato As Short

    ''' <summary>
    ''' Raises AposSelecaoCompleta once employee name, matricula and contract are filled. Form_Load
    ''' creates it over those three header fields.
    ''' </summary>
    Dim WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' One editable expense row, held as display strings. dtDespesa keeps the day as dd/mm/yyyy and
    ''' HrDespesa the time part; together they rebuild the stored dtDespesa that identifies its
    ''' instalments. Banco is non-empty only for rows read by MontaGrid. NrParcelasCalcFechado
    ''' counts that row's instalments in a closed calculation, and new rows leave it at 0.
    ''' </summary>
    Friend Structure tyfDesp
        Dim dtDespesa As String
        Dim HrDespesa As String
        Dim nrDependente As String
        Dim nmDependente As String
        ''' <summary>
        ''' Holds either the bare code or 'code - description'; the grid events switch between the
        ''' two forms.
        ''' </summary>
        Dim tpDespesa As String
        Dim DtCompetencia As String
        Dim vlTotal As String
        Dim nrParcelas As String
        Dim NrParcelasCalcFechado As Short
        Dim Banco As String
    End Structure

    ''' <summary>
    ''' One read-only instalment as shown in trgParc. InGerado holds 'Sim' when the stored inGerado
    ''' is -1 and 'Não' otherwise. idFechado records VerificaCalculoFechadoData for its competence.
    ''' </summary>
    Friend Structure tyfParc
        Dim nrParcela As String
        Dim DtCompetencia As String
        Dim vlParcela As String
        Dim InGerado As String
        ''' <summary>
        ''' Marshalled as a COM VARIANT_BOOL when the structure is passed to unmanaged code.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Dim idFechado As Boolean
    End Structure

    ''' <summary>
    ''' Slot 0 of each array is a placeholder and the grid Rows equals UBound, so fetching grid row
    ''' N reads element N.
    ''' </summary>
    Dim glfArrayDesp() As tyfDesp
    Dim glfArrayParc() As tyfParc

    ''' <summary>
    ''' trgDesp lists the expense rows and trgParc the instalments of the double-clicked row; the
    ''' masks and checkbox form the header that keys every query.
    ''' </summary>
    Public WithEvents trgDesp As SUControls.ISUGrid
    Public WithEvents mskcdOperadora As SUControls.ISUMask
    Public WithEvents trgParc As SUControls.ISUGrid
    Public WithEvents chkHistoricoCompleto As SUControls.ISUCheckBox
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Removes the current grid row by shifting each later element down one slot and trimming the
    ''' last, then resyncs the row count and repaints. Row 0 never holds data, so RowIndex 0 is
    ''' ignored. Example: with UBound 4 and row 2 selected, elements 3 and 4 move to slots 2 and 3
    ''' and UBound becomes 3.
    ''' </summary>
    Private Sub excluilinha()
        Dim linha As Short
        If trgDesp.RowIndex > 0 Then
            For linha = trgDesp.RowIndex + 1 To trgDesp.Rows
                glfArrayDesp(linha - 1) = glfArrayDesp(linha)
            Next
            ReDim Preserve glfArrayDesp(UBound6(glfArrayDesp, 1) - 1)
            trgDesp.Rows = UBound6(glfArrayDesp, 1)
            trgDesp.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Builds a quoted timestamp literal for a new LancamentoDespesa row, so that rows sharing day,
    ''' dependant and type still get distinct dtDespesa values. It reads the latest dtDespesa
    ''' already stored that day for the same keys and returns it plus one second; with none it
    ''' returns midnight of that day. Example: a latest entry at 00:00:01 gives the same day at
    ''' 00:00:02. A failed query returns an empty string. The result already carries its quotes, so
    ''' callers put it into SQL unquoted.
    ''' </summary>
    Private Function funProximoHorariodtDespesa(parnrDependente As String _
                                                , partpDespesa As String _
                                                , pardtDespesa As String) As String

        Dim rc As Integer

        Dim rdoDesp As DAORecordset

        ' Both bounds use the same day, bracketing it from 00:00:00 to 23:59:59.
        rc = supCreateRecordset(String.Format("SELECT " & vbCrLf _
                                       & "                MAX(dtDespesa) AS DtUltimaDespesa" & vbCrLf _
                                       & "            FROM LancamentoDespesa" & vbCrLf _
                                       & "            WHERE CdMatricula = {0}" & vbCrLf _
                                       & "            	AND SqContrato = {1}" & vbCrLf _
                                       & "            	AND cdOperadora = {2}" & vbCrLf _
                                       & "            	AND dtDespesa BETWEEN '{3} 00:00:00' AND '{4} 23:59:59'" & vbCrLf _
                                       & "            	AND nrDependente = {5}" & vbCrLf _
                                       & "            	AND cdTipoDespesa = {6}" _
                                      , glfcdMatricula _
                                      , glfSqcontrato _
                                      , Val(mskcdOperadora.Text) _
                                      , supDuplicaAspas(Format6(pardtDespesa, "mm/dd/yyyy", 0, 0)) _
                                      , supDuplicaAspas(Format6(pardtDespesa, "mm/dd/yyyy", 0, 0)) _
                                      , parnrDependente _
                                      , partpDespesa) _
                                      , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot _
                                      , glbPlataforma, rdoDesp)
        If Not rc Then
            funProximoHorariodtDespesa = ""
            Exit Function
        End If

        With rdoDesp
            Try
                ' No row matched, so MAX returned NULL and the first slot of the day is used.
                If IsNull(!DtUltimaDespesa.Value) Then
                    funProximoHorariodtDespesa = String.Format("'{0} 00:00:00'", supDuplicaAspas(Format6(pardtDespesa, "mm/dd/yyyy", 0, 0)))
                Else
                    ' DateAdd6 with "s" adds one second, and the hh:mm:ss format keeps that second
                    ' in the literal.
                    funProximoHorariodtDespesa = String.Format("'{0}'", Format6(DateAdd6("s", 1, !DtUltimaDespesa.Value), "mm/dd/yyyy hh:mm:ss", 0, 0))
                End If
            Finally
                .Close()
            End Try
        End With

    End Function

    ''' <summary>
    ''' Clears the form on the first paint only. Form_Load arms glfInPrimeiraVez and this resets it,
    ''' so later repaints leave entered data alone.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If glfInPrimeiraVez = False Then
                Exit Sub
            End If

            glfInPrimeiraVez = False

            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs before the cursor leaves a cell. It acts only when the move goes backwards, to an
    ''' earlier row or column, out of column 4 with a non-empty type. It then expands the stored
    ''' type into the 'code - description' text from funRetornaTpDespesa; forward moves keep
    ''' whatever is stored.
    ''' </summary>
    Public Sub trgDesp_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)
        Try
            If Not (lin < trgDesp.RowIndex Or Col < trgDesp.ColumnIndex) Then
                Exit Sub
            End If

            If trgDesp.ColumnIndex <> 4 Then
                Exit Sub
            End If

            If glfArrayDesp(trgDesp.RowIndex).tpDespesa = "" Then
                Exit Sub
            End If

            glfArrayDesp(trgDesp.RowIndex).tpDespesa = funRetornaTpDespesa((glfArrayDesp(trgDesp.RowIndex).tpDespesa))

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Resizes glfArrayParc to its current upper bound and sets trgParc.Rows to match;
    ''' MontaGridParc calls it after filling the array.
    ''' </summary>
    Public Sub IncluiNovaLinhaParc()

        ReDim Preserve glfArrayParc(UBound6(glfArrayParc, 1))
        trgParc.Rows = UBound6(glfArrayParc, 1)

    End Sub

    ''' <summary>
    ''' Appends an empty row to glfArrayDesp with HrDespesa preset to 00:00:00 and grows the grid to
    ''' show it. MontaGrid ends with this call, leaving a blank row after the loaded ones.
    ''' </summary>
    Public Sub IncluiNovaLinha()
        ReDim Preserve glfArrayDesp(UBound6(glfArrayDesp, 1) + 1)
        glfArrayDesp(UBound6(glfArrayDesp, 1)).HrDespesa = "00:00:00"

        trgDesp.Rows = UBound6(glfArrayDesp, 1)
    End Sub

    ''' <summary>
    ''' Last step of the header sequence. Once every header field is filled, leaving the checkbox
    ''' reloads the grid, so changing chkHistoricoCompleto and tabbing out switches between the
    ''' filtered and the full history.
    ''' </summary>
    Public Sub chkHistoricoCompleto_Leave()
        Try
            If supValidaCampo(chkHistoricoCompleto) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(txtNmFuncionario) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(txtCdMatricula) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskSqContrato) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskcdOperadora) = False Then
                Exit Sub
            End If

            MontaGrid()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Only runs the standard field validation; nothing is looked up on entry.
    ''' </summary>
    Public Sub mskcdOperadora_Enter()
        Try
            If supValidaCampo(mskcdOperadora) = False Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Confirms the operator and locks the header. It returns early while focus is moving back to
    ''' txtCdMatricula or while any header field is empty. The operator must exist in
    ''' OperadoraConvenio and have an OperadoraConvenioVerba row for the month of glbDtRef; failing
    ''' either returns focus here. On success it enables Grava, disables the four header fields and
    ''' moves to chkHistoricoCompleto, whose Leave loads the grid.
    ''' </summary>
    Public Sub mskcdOperadora_Leave()

        Dim strMsgRetorno As String

        Try
            If supValidaCampo(mskcdOperadora) = False Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is txtCdMatricula Then
                Exit Sub
            End If

            If supValidaCampo(mskcdOperadora) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(txtNmFuncionario) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskSqContrato) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(txtCdMatricula) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskcdOperadora) = False Then
                Exit Sub
            End If


            mskcdOperadora.Description = BuscaDescricao("OperadoraConvenio", mskcdOperadora.Text, "cdOperadora", "dsOperadora", "")

            If mskcdOperadora.Description = vbNullString Then
                supSMsgBox("Operadora não cadastrada.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdOperadora)
                Exit Sub
            End If

            ' The keys are taken from the globals here, overwriting what the selector event
            ' stored.
            glfcdMatricula = Val(glbCdMatricula)
            glfSqcontrato = Val(glbSqContrato)


            ' Reads inMensalidadeValor for this operator and the month of glbDtRef. A blank result
            ' means there is no setting for that month.
            strMsgRetorno = BuscaInformacaoTabela("GP", _
                                                  "OperadoraConvenioVerba", _
                                                  " cdOperadora = " & Val(mskcdOperadora.Text) & _
                                                  " and dtMesAno = '" & Format6(glbDtRef, "MM/DD/YYYY", 0, 0) & "'", _
                                                  "inMensalidadeValor")

            If Trim(strMsgRetorno) = vbNullString Then
                supSMsgBox("Operadora de convênio informada não possui parametrização para o mês " & Format6(glbDtRef, "MM/YYYY", 0, 0) & ".", vbInformation + vbOKOnly)
                supVoltaCampo(mskcdOperadora)
                Exit Sub
            End If

            glfinMensalidadeValor = strMsgRetorno

            ' From here on the header can change only through sbbButtonBar_Limpa, which re-enables
            ' the fields one stage at a time.
            sbbButtonBar.Buttons("Grava").Enabled = True

            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False
            mskcdOperadora.Enabled = False
            chkHistoricoCompleto.Enabled = True

            supVoltaCampo(chkHistoricoCompleto)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared lookup dialog for operators. supConsultaTabela takes its parameters from
    ''' the glb* globals set just before and returns the chosen code in glbItemSelect. With
    ''' glbPlataforma 1 the lookup uses the DAO database name; otherwise it uses the ODBC connect
    ''' string.
    ''' </summary>
    Public Sub mskcdOperadora_ButtonClick()
        Try
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Operadora do Convênio"
            glbNomeTabela = "OperadoraConvenio"
            glbCampo = "[cdOperadora][dsOperadora]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdOperadora"

            glbSQL = "Select Distinct cdOperadora, dsOperadora from OperadoraConvenio "
            supConsultaTabela("", Nothing)

            supVoltaCampo(mskcdOperadora)

            If glbItemSelect <> "" Then
                mskcdOperadora.Text = glbItemSelect
                mskcdOperadora.Description = BuscaDescricao("OperadoraConvenio", mskcdOperadora.Text, "cdOperadora", "dsOperadora", "")
                ' Tabbing out fires mskcdOperadora_Leave, which runs the full confirmation for the
                ' chosen code.
                SendKeys("{TAB}", False)

            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the grid. It refuses when VerificaCalculoFechado reports a closed calculation, then
    ''' checks every row for required columns and a valid dependant. Next it deletes the stored
    ''' expenses and instalments in scope and reinserts each row with a fresh timestamp and
    ''' regenerated instalments. A failed statement rolls back and stops. An exception rolls back
    ''' and is rethrown to the outer handler, which reports it. Only after commit are the form and
    ''' grids cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim rc As Integer
        Dim intIndex As Short
        Dim lngTpDespesa As Short  'long reservado para o código do tipo de despesa
        Dim strdtDespesa As String
        Dim rdoDesp As DAORecordset
        Dim strSQL As String

        Try
            If VerificaCalculoFechado(0, 9) Then
                supSMsgBox("Não é possível gravar o lançamento da despesa, pois o cálculo da competência " & _
                                Format6(glbDtRef, "mm/yyyy", 0, 0) & " já está fechado.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            ' Stops at the first row with an empty required column and selects that row and
            ' column. The columns are checked in this order: date, dependant, type, competence,
            ' total.
            For intIndex = 1 To UBound6(glfArrayDesp, 1)
                If glfArrayDesp(intIndex).dtDespesa = vbNullString Then
                    supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgDesp)
                    trgDesp.RowIndex = intIndex
                    trgDesp.ColumnIndex = 1
                    Exit Sub
                End If
                If glfArrayDesp(intIndex).nrDependente = vbNullString Then
                    supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgDesp)
                    trgDesp.RowIndex = intIndex
                    trgDesp.ColumnIndex = 2
                    Exit Sub
                End If
                If glfArrayDesp(intIndex).tpDespesa = vbNullString Then
                    supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgDesp)
                    trgDesp.RowIndex = intIndex
                    trgDesp.ColumnIndex = 4
                    Exit Sub
                End If
                If glfArrayDesp(intIndex).DtCompetencia = vbNullString Then
                    supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgDesp)
                    trgDesp.RowIndex = intIndex
                    trgDesp.ColumnIndex = 5
                    Exit Sub
                End If
                If glfArrayDesp(intIndex).vlTotal = vbNullString Then
                    supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgDesp)
                    trgDesp.RowIndex = intIndex
                    trgDesp.ColumnIndex = 6
                    Exit Sub
                End If
                ' An empty instalment count is saved as 0, which later skips funGravaParcelas for
                ' that row.
                If glfArrayDesp(intIndex).nrParcelas = vbNullString Then
                    glfArrayDesp(intIndex).nrParcelas = "0"
                End If


                'valida dependente
                strSQL = String.Format("SELECT TOP 1 " & vbCrLf _
                                 & "                	pessoa.nmPessoa AS nmPessoa" & vbCrLf _
                                 & "                	,planobeneficiariodep.nrDependente AS nrDependente" & vbCrLf _
                                 & "                FROM planobeneficiariodep, pessoa" & vbCrLf _
                                 & "                WHERE planobeneficiariodep.cdOperadora = {0}" & vbCrLf _
                                 & "                	AND planobeneficiariodep.cdMatricula = {1}" & vbCrLf _
                                 & "                	AND planobeneficiariodep.sqContrato = {2}" & vbCrLf _
                                 & "                	AND planobeneficiariodep.nrDependente = {3}" & vbCrLf _
                                 & "                	AND pessoa.cdpessoa = CASE " & vbCrLf _
                                 & "                		WHEN planobeneficiariodep.cdpessoadep = 0" & vbCrLf _
                                 & "                			THEN planobeneficiariodep.cdpessoa" & vbCrLf _
                                 & "                		ELSE planobeneficiariodep.cdpessoadep" & vbCrLf _
                                 & "                		END" & vbCrLf _
                                 & "                	AND planobeneficiariodep.dtinclusao <= '{4}'" & vbCrLf _
                                 & "                	AND NOT EXISTS (" & vbCrLf _
                                 & "                		SELECT 1" & vbCrLf _
                                 & "                		FROM FUNCIONARIO" & vbCrLf _
                                 & "                		WHERE FUNCIONARIO.CdMatricula = planobeneficiariodep.CdMatricula" & vbCrLf _
                                 & "                			AND FUNCIONARIO.SqContrato = planobeneficiariodep.SqContrato" & vbCrLf _
                                 & "                			AND DtRescisao IS NOT NULL)" _
                                , Val(mskcdOperadora.Text) _
                                , glfcdMatricula _
                                , Val(mskSqContrato.Text) _
                                , Val(glfArrayDesp(intIndex).nrDependente) _
                                , supDuplicaAspas(Format6(glfArrayDesp(intIndex).dtDespesa, "mm/dd/yyyy", 0, 0)))

                ' Same dependant check as column 2 of trgDesp_CellValidate, but always with the
                ' date conditions. The dependant must belong to this operator, matricula and
                ' contract and have dtinclusao on or before the row's date. No FUNCIONARIO row
                ' with DtRescisao may exist for the contract. When cdpessoadep is 0, the name
                ' comes from cdpessoa. A failed query ends the save without a message.
                rc = supCreateRecordset(strSQL _
                                    , 0, glbDataBaseEmpresa _
                                    , glbDatabaseEmpresaODBC _
                                    , TipoRecordset.trSnapshot _
                                    , glbPlataforma, rdoDesp)
                If Not rc Then
                    Exit Sub
                End If

                With rdoDesp
                    Try
                        If .EOF Then
                            supSMsgBox("Dependente não cadastrado.", vbExclamation + vbOKOnly)
                            supVoltaCampo(trgDesp)
                            trgDesp.RowIndex = intIndex
                            trgDesp.ColumnIndex = 2
                            Exit Sub
                        End If
                    Finally
                        .Close()
                    End Try
                End With


            Next

            ' Rebuilds the numeric matricula from the text box, dropping the hyphen before the
            ' trailing character. Example: '1234-5' has length 6, so Mid(1,4) gives '1234', the
            ' last character gives '5', and the result is 12345.
            If InStr(txtCdMatricula.Text, "-") Then
                glfcdMatricula = CInt(CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1))))
            Else
                glfcdMatricula = CInt(CDbl(Trim(txtCdMatricula.Text)))
            End If

            ' The contract text is converted implicitly to Short.
            glfSqcontrato = mskSqContrato.Text

            ' Authorisation is checked only after all row validation, so validation messages come
            ' first.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If

            ' Everything up to supCommitTrans runs in one transaction, and each failure path calls
            ' supRollback before leaving.
            supBeginTrans()

            Try
                'deleta as despesas já existentes (todos os historicos)
                strSQL = String.Format("DELETE " & vbCrLf _
                                 & "                    FROM LancamentoDespesa" & vbCrLf _
                                 & "                    WHERE CdMatricula = {0} " & vbCrLf _
                                 & "                        AND SqContrato = {1} " & vbCrLf _
                                 & "                        AND cdOperadora = {2}", glfcdMatricula, glfSqcontrato, Val(mskcdOperadora.Text))

                ' Without full history, only expenses whose last instalment month (dtDespesa plus
                ' qtParcelas-1 months) is on or after glbDtRef are deleted. MontaGrid loads rows
                ' with the same filter, so the deleted set matches the rows the grid showed.
                ' Example: three instalments starting in month M end in M+2 and are deleted when
                ' M+2 is not before glbDtRef.
                If chkHistoricoCompleto.Checked = False Then
                    strSQL = strSQL & String.Format("    AND DATEADD(month, qtParcelas-1, dtDespesa) >= '{0}'", Format6(glbDtRef, "mm/dd/yyyy", 0, 0))
                End If

                rc = supCreateRecordset(strSQL, 0, glbDataBaseEmpresa _
                                        , glbDatabaseEmpresaODBC _
                                        , TipoRecordset.trExecute _
                                        , glbPlataforma)

                If Not rc Then
                    supRollback()
                    Exit Sub
                End If

                'deleta as parcelas de despesas já existentes (todos os historicos)
                strSQL = String.Format("DELETE " & vbCrLf _
                                  & "                    FROM LancamentoDespesaParcela" & vbCrLf _
                                  & "                    WHERE CdMatricula = {0} " & vbCrLf _
                                  & "                        AND SqContrato = {1} " & vbCrLf _
                                  & "                        AND cdOperadora = {2}", glfcdMatricula, glfSqcontrato, Val(mskcdOperadora.Text))


                ' Without full history, instalments are deleted only when the month and the year
                ' of their dtDespesa are each at least those of glbDtRef, compared separately.
                If chkHistoricoCompleto.Checked = False Then
                    strSQL = strSQL & String.Format("    AND month(dtDespesa) >= {0}", Month(glbDtRef))
                    strSQL = strSQL & String.Format("    AND year(dtDespesa) >= {0}", Year(glbDtRef))
                End If

                rc = supCreateRecordset(strSQL, 0, glbDataBaseEmpresa _
                                        , glbDatabaseEmpresaODBC _
                                        , TipoRecordset.trExecute _
                                        , glbPlataforma)

                If Not rc Then
                    supRollback()
                    Exit Sub
                End If

                ' Reinserts every grid row, including rows loaded from the database, since their
                ' stored copies in scope were just deleted.
                For intIndex = 1 To UBound6(glfArrayDesp, 1)

                    ' Takes the code before ' - ', so tpDespesa must hold the 'code - description'
                    ' form at this point.
                    lngTpDespesa = Mid(glfArrayDesp(intIndex).tpDespesa, 1, InStr(glfArrayDesp(intIndex).tpDespesa, " - ") - 1)

                    ' This runs after the deletes and after the earlier inserts of this loop. Two
                    ' rows with the same day, dependant and type therefore get successive seconds.
                    strdtDespesa = funProximoHorariodtDespesa(glfArrayDesp(intIndex).nrDependente _
                                                              , lngTpDespesa _
                                                              , glfArrayDesp(intIndex).dtDespesa)

                    ' strdtDespesa arrives quoted from funProximoHorariodtDespesa, so {3} has no
                    ' quotes of its own. The total passes through
                    ' supConverteNumeroFormatoAmericano before going into the statement.
                    strSQL = String.Format("INSERT INTO LancamentoDespesa " & vbCrLf _
                                 & "                        (" & vbCrLf _
                                 & "                        	cdMatricula" & vbCrLf _
                                 & "                        	,sqContrato" & vbCrLf _
                                 & "                        	,cdOperadora" & vbCrLf _
                                 & "                        	,dtDespesa" & vbCrLf _
                                 & "                        	,nrDependente" & vbCrLf _
                                 & "                        	,cdTipoDespesa" & vbCrLf _
                                 & "                        	,dtCompetencia1Desconto" & vbCrLf _
                                 & "                        	,vlTotal" & vbCrLf _
                                 & "                        	,qtParcelas" & vbCrLf _
                                 & "                        )" & vbCrLf _
                                 & "                        VALUES " & vbCrLf _
                                 & "                        (" & vbCrLf _
                                 & "                        	{0}" & vbCrLf _
                                 & "                        	,{1}" & vbCrLf _
                                 & "                        	,{2}" & vbCrLf _
                                 & "                        	,{3}" & vbCrLf _
                                 & "                        	,{4}" & vbCrLf _
                                 & "                        	,{5}" & vbCrLf _
                                 & "                        	,""{6}""" & vbCrLf _
                                 & "                        	,{7}" & vbCrLf _
                                 & "                        	,{8}" & vbCrLf _
                                 & "                        )" _
                                  , glfcdMatricula _
                                  , glfSqcontrato _
                                  , Val(mskcdOperadora.Text) _
                                  , strdtDespesa _
                                  , glfArrayDesp(intIndex).nrDependente _
                                  , lngTpDespesa _
                                  , supDuplicaAspas(Format6(glfArrayDesp(intIndex).DtCompetencia, "mm/dd/yyyy", 0, 0)) _
                                  , supConverteNumeroFormatoAmericano(glfArrayDesp(intIndex).vlTotal) _
                                  , glfArrayDesp(intIndex).nrParcelas)

                    rc = supCreateRecordset(strSQL _
                                    , 0, glbDataBaseEmpresa _
                                    , glbDatabaseEmpresaODBC _
                                    , TipoRecordset.trExecute _
                                    , glbPlataforma)
                    If Not rc Then
                        supRollback()
                        Exit Sub
                    End If

                    ' nrParcelas is a string compared to 0 by implicit conversion; '0' skips
                    ' instalment generation, and any failure inside funGravaParcelas rolls back
                    ' the whole save.
                    If glfArrayDesp(intIndex).nrParcelas > 0 Then
                        'GERA AS PARCELAS
                        If funGravaParcelas(strdtDespesa _
                                                , glfArrayDesp(intIndex).nrDependente _
                                                , lngTpDespesa _
                                                , glfArrayDesp(intIndex).DtCompetencia _
                                                , glfArrayDesp(intIndex).vlTotal _
                                                , glfArrayDesp(intIndex).nrParcelas) = False Then
                            supRollback()
                            Exit Sub
                        End If
                    End If

                Next

                ' Runs only when the year of glbDtRef is after 2011. An exception raised inside it
                ' still reaches the rollback below.
                If Year(glbDtRef) > 2011 Then
                    'deleta só o cálculo de despesa medica
                    DeletaCalculoMatricula(0, glfcdMatricula, glfSqcontrato _
                                            , glbDtRef, 9 _
                                            , 1, False, False, False, 0, True, 0)
                End If

                supCommitTrans()

            Catch
                ' Any exception inside the transaction rolls back before propagating to the outer
                ' handler.
                supRollback()
                Throw
            End Try

            ' Clearing happens only after commit; the early exits above leave the entered data in
            ' place for correction.
            supLimpaForm(Form)
            Limpa_Grid()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns a dependant's display name. Code 0 returns the name in txtNmFuncionario without a
    ''' query. Any other code is looked up in DEPENDENTE for parcdPessoa and the joined PESSOA name
    ''' is returned. A failed query or no match gives an empty string.
    ''' </summary>
    Private Function funRetornaDependente(parcdPessoa, parCdDependente) As String
        Dim rdoDep As DAORecordset
        Dim rc As Integer

        If parCdDependente = 0 Then
            funRetornaDependente = Trim(txtNmFuncionario.Text)
            Exit Function
        End If

        rc = supCreateRecordset(String.Format("SELECT " & vbCrLf _
                                      & "            	D.cdDependente" & vbCrLf _
                                      & "            	,PD.nmPessoa" & vbCrLf _
                                      & "            FROM DEPENDENTE D, PESSOA PD" & vbCrLf _
                                      & "            WHERE D.cdPessoa = {0}" & vbCrLf _
                                      & "            	AND D.cdPessoaDependente = PD.CdPessoa" & vbCrLf _
                                      & "            	AND D.cdDependente = {1}" & vbCrLf _
                                      & "            ORDER BY D.cdDependente" _
                                      , Val(parcdPessoa), Val(parCdDependente)) _
                                      , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                                      , TipoRecordset.trSnapshot _
                                      , glbPlataforma, rdoDep)

        If Not rc Then
            funRetornaDependente = ""
            Exit Function
        End If

        With rdoDep
            Try
                If .EOF = False Then
                    funRetornaDependente = rdoDep("NmPessoa").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With

        funRetornaDependente = ""

    End Function

    ''' <summary>
    ''' Makes the date the first entry. Clicking any column other than 0 or 1 while column 1 is
    ''' empty shows a message, moves the cursor to column 1 and sets glfClick, so the CellValidate
    ''' this move triggers is skipped. Any click also hides the instalment grid.
    ''' </summary>
    Public Sub trgDesp_Click()
        Try
            If trgDesp.ColumnText(1) = vbNullString Then
                If trgDesp.ColumnIndex <> 1 Then
                    If trgDesp.ColumnIndex <> 0 Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        glfClick = True
                        trgDesp.ColumnIndex = 1
                    End If
                End If
            End If

            trgParc.Visible = False

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the lookup dialog for the dependant (column 2) or the expense type (column 4) of the
    ''' current row, through the glb* globals and supConsultaTabela. The dependant list is narrowed
    ''' by inclusion date and termination only once the row holds a valid date. supTGItemSelect
    ''' writes the selection into the cell, a TAB moves on, and glbItemSelect is reset.
    ''' </summary>
    Public Sub trgDesp_ButtonClick()
        Try
            glbItemSelect = ""

            Select Case trgDesp.ColumnIndex

                Case 2
                    'retorna o dependente conforme o plano de saude 
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    glbTituloConsulta = "Dependente"
                    glbNomeTabela = "planobeneficiariodep"
                    glbCampo = "[nrDependente] [nmPessoa]"
                    glbTamanhoColunas = "8 45"
                    glbNomeColunas = "[Código] [Nome]"
                    glbRetorno = "nrDependente"

                    glbSQL = "Select planobeneficiariodep.nrDependente as nrDependente, pessoa.nmPessoa as nmPessoa"
                    glbSQL = glbSQL & " From planobeneficiariodep, Pessoa"
                    glbSQL = glbSQL & " Where planobeneficiariodep.cdOperadora = " & Val(mskcdOperadora.Text)
                    glbSQL = glbSQL & " AND planobeneficiariodep.cdMatricula = " & glfcdMatricula
                    glbSQL = glbSQL & " AND planobeneficiariodep.sqContrato = " & Val(mskSqContrato.Text)
                    If IsDate6(glfArrayDesp(trgDesp.RowIndex).dtDespesa) Then
                        glbSQL = glbSQL & " AND planobeneficiariodep.dtinclusao <= #" & Format6(glfArrayDesp(trgDesp.RowIndex).dtDespesa, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " AND NOT EXISTS ( SELECT 1 FROM FUNCIONARIO WHERE FUNCIONARIO.CdMatricula=planobeneficiariodep.CdMatricula AND FUNCIONARIO.SqContrato=planobeneficiariodep.SqContrato AND DtRescisao IS NOT NULL) "
                    End If
                    glbSQL = glbSQL & " and pessoa.cdpessoa  = case when planobeneficiariodep.cdpessoadep = 0 then planobeneficiariodep.cdpessoa else planobeneficiariodep.cdpessoadep end"
                    glbSQL = glbSQL & " ORDER BY planobeneficiariodep.nrDependente"


                Case 4
                    'retorna os tipos de despesas contidos na tabela tipo de despesa
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    glbTituloConsulta = "Despesa"
                    glbNomeTabela = "TipoDespesaPlanosaude"
                    glbCampo = "cdTipoDespesa @dsTipoDespesa"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "8 60"
                    glbRetorno = "cdTipoDespesa"

                    glbSQL = "Select cdTipoDespesa, dsTipoDespesa"
                    glbSQL = glbSQL & " FROM TipoDespesaPlanosaude"
                    glbSQL = glbSQL & " order by dsTipoDespesa"


            End Select

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                supTGItemSelect(trgDesp)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' When the current column is 4 after a column change, strips a 'code - description' value back
    ''' to the text before the first hyphen so that only the code is edited. Example: '12 - X'
    ''' becomes '12 ', and trgDesp_Fetch trims the trailing space when drawing.
    ''' </summary>
    Public Sub trgDesp_ColumnChange()
        Try
            If trgDesp.ColumnIndex <> 4 Then
                Exit Sub
            End If

            If InStr(glfArrayDesp(trgDesp.RowIndex).tpDespesa, "-") <= 0 Then
                Exit Sub
            End If

            'posiciona o tipo de despesa no formato sem a descrição a fim de facilitar o posterior lançamento da despesa
            glfArrayDesp(trgDesp.RowIndex).tpDespesa = Mid(glfArrayDesp(trgDesp.RowIndex).tpDespesa, 1, InStr(glfArrayDesp(trgDesp.RowIndex).tpDespesa, "-") - 1)
            trgDesp.Refresh(trgDesp.RowIndex)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows trgParc with the stored instalments of the clicked row. Only rows read from the
    ''' database that have at least one instalment in LancamentoDespesaParcela open it.
    ''' </summary>
    Public Sub trgDesp_DblClick()
        Try
            If glfArrayDesp(trgDesp.RowIndex).Banco = vbNullString Then
                Exit Sub
            End If

            If funVerificaParcGerada(glfArrayDesp(trgDesp.RowIndex).dtDespesa _
                                     , glfArrayDesp(trgDesp.RowIndex).HrDespesa _
                                     , glfArrayDesp(trgDesp.RowIndex).nrDependente _
                                     , glfArrayDesp(trgDesp.RowIndex).tpDespesa _
                                     , False) = False Then

                Exit Sub

            End If

            trgParc.Visible = True
            MontaGridParc()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when LancamentoDespesaParcela holds at least one instalment for the expense
    ''' identified by the form keys, the row's date and time and the type code. Empty date,
    ''' dependant or type return False without a query, and so does a failed query. With
    ''' parDescontada True, only instalments whose inGerado is -1 count; trgParc shows those as
    ''' 'Sim'. The type may be bare or 'code - description'.
    ''' </summary>
    Private Function funVerificaParcGerada(pardtDespesa As Object _
                                            , parhrDespesa As String _
                                            , parnrDependente As Object _
                                            , partpDespesa As Object _
                                            , parDescontada As Boolean) As Boolean

        Dim rc As Integer
        Dim strSQL As String
        Dim strtmpCdTipoDespesa As String

        Dim rdoParc As DAORecordset

        If pardtDespesa = "" Then
            funVerificaParcGerada = False
            Exit Function
        End If

        If parnrDependente = "" Then
            funVerificaParcGerada = False
            Exit Function
        End If

        If partpDespesa = "" Then
            funVerificaParcGerada = False
            Exit Function
        End If

        If InStr(partpDespesa, " - ") = 0 Then
            strtmpCdTipoDespesa = Trim(partpDespesa)
        Else
            strtmpCdTipoDespesa = Mid(partpDespesa, 1, InStr(partpDespesa, " - ") - 1)
        End If

        ' Date and time are recombined into one literal, so HrDespesa must match the stored time
        ' to the second.
        strSQL = String.Format("SELECT TOP 1 " & vbCrLf _
                                           & "                nrParcela " & vbCrLf _
                                           & "            FROM LancamentoDespesaParcela" & vbCrLf _
                                           & "            WHERE CdMatricula = {0} " & vbCrLf _
                                           & "                AND SqContrato = {1} " & vbCrLf _
                                           & "                AND cdOperadora = {2}" & vbCrLf _
                                           & "                AND dtDespesa = '{3} {4}'" & vbCrLf _
                                           & "                AND nrDependente = {5} " & vbCrLf _
                                           & "                AND cdTipoDespesa = {6}" _
                                          , glfcdMatricula _
                                          , glfSqcontrato _
                                          , Val(mskcdOperadora.Text) _
                                          , supDuplicaAspas(Format6(pardtDespesa, "mm/dd/yyyy", 0, 0)) _
                                          , supDuplicaAspas(parhrDespesa) _
                                          , parnrDependente _
                                          , strtmpCdTipoDespesa)

        If parDescontada Then
            strSQL = strSQL & "   AND inGerado = -1 "
        End If

        rc = supCreateRecordset(strSQL, _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.trSnapshot, glbPlataforma, rdoParc)

        If Not rc Then
            funVerificaParcGerada = False
            Exit Function
        End If

        With rdoParc
            Try
                'se retornar algum registro é por que já possui parcelas gravadas, por isso retorna True
                funVerificaParcGerada = Not .EOF
            Finally
                .Close()
            End Try
        End With

    End Function

    ''' <summary>
    ''' Deletes a grid row in memory only; the database row goes away on the next save, which
    ''' deletes and reinserts. Rows read from the database that have any instalment marked inGerado
    ''' -1 are refused. Otherwise the row is removed, the column-4 handling reruns for the new
    ''' current row, and the instalment grid is cleared.
    ''' </summary>
    Public Sub trgDesp_RowDelete(ByVal Row As Integer)
        Try
            If funVerificaParcGerada(glfArrayDesp(Row).dtDespesa _
                                     , glfArrayDesp(Row).HrDespesa _
                                     , glfArrayDesp(Row).nrDependente _
                                     , glfArrayDesp(Row).tpDespesa _
                                     , True) And glfArrayDesp(Row).Banco <> vbNullString Then

                supSMsgBox("Não é possível exluir a despesa, pois a mesma já tem tem parcelas geradas.", vbExclamation + vbOKOnly)
                Exit Sub
            Else
                excluilinha()
                trgDesp_ColumnChange()
                Limpa_GridParc()
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies the text of each trgDesp cell from glfArrayDesp by row number. Competence is shown
    ''' as mm/yyyy and the type is trimmed.
    ''' </summary>
    Public Sub trgDesp_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try
            If Row < 0 Then
                Exit Sub
            End If


            Select Case Col
                Case 1
                    '[dtDespesa]
                    Value = glfArrayDesp(Row).dtDespesa
                Case 2
                    '[nrDependente]
                    Value = glfArrayDesp(Row).nrDependente
                Case 3
                    '[nmDependente]
                    Value = glfArrayDesp(Row).nmDependente
                Case 4
                    '[tpDespesa]
                    Value = Trim(glfArrayDesp(Row).tpDespesa)
                Case 5
                    '[DtCompetencia]
                    Value = Format6(glfArrayDesp(Row).DtCompetencia, "mm/yyyy", 0, 0)
                Case 6
                    '[vlTotal]
                    Value = glfArrayDesp(Row).vlTotal
                Case 7
                    '[nrParcelas]
                    Value = glfArrayDesp(Row).nrParcelas
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Whatever the Row argument, the new row is appended at the end of glfArrayDesp.
    ''' </summary>
    Public Sub trgDesp_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' In the type column only the digits 0-9 and Backspace get through; setting KeyAscii to 0
    ''' discards any other key.
    ''' </summary>
    Public Sub trgDesp_keyPress(ByRef KeyAscii As Short)
        Try
            If trgDesp.ColumnIndex <> 4 Then
                Exit Sub
            End If

            If KeyAscii <> KeyCodeConstants.vbKeyBack Then
                If KeyAscii < KeyCodeConstants.vbKey0 Or KeyAscii > KeyCodeConstants.vbKey9 Then
                    If KeyAscii <> KeyCodeConstants.vbKeyBack Then
                        KeyAscii = 0
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub trgDesp_Leave()
        Try
            supValidaCampo(trgDesp)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Normalises an expense type to 'code - description'. It accepts a bare code or text already
    ''' in that form, takes the code before ' -', and looks up dsTipoDespesa in
    ''' TipoDespesaPlanoSaude. Example: '12' and '12 - old' both become '12 - ' followed by the
    ''' stored description. Blank input or an unknown code returns an empty string, which callers
    ''' treat as an unregistered type.
    ''' </summary>
    Private Function funRetornaTpDespesa(ByVal parValue) As String

        Dim intCdTipoDespesa As Short
        Dim strDsTipoDespesaAux As String

        funRetornaTpDespesa = ""

        If Trim(parValue) = vbNullString Then
            Exit Function
        End If

        If InStr(parValue, " -") Then
            intCdTipoDespesa = Mid(parValue, 1, InStr(parValue, " -") - 1)
        Else
            intCdTipoDespesa = parValue
        End If

        strDsTipoDespesaAux = BuscaInformacaoTabela("GP", _
                                                           "TipoDespesaPlanoSaude", _
                                                           " cdTipoDespesa = " & intCdTipoDespesa, _
                                                           "dsTipoDespesa")

        If Trim(strDsTipoDespesaAux) = vbNullString Then
            Exit Function
        End If

        funRetornaTpDespesa = RTrim(intCdTipoDespesa) & " - " & strDsTipoDespesaAux

    End Function

    ''' <summary>
    ''' Creates the instalments of one expense. Existing instalments whose competence
    ''' VerificaCalculoFechadoData reports closed are kept and their values summed, and every other
    ''' existing one is deleted. The remaining total is split over the remaining instalments, one
    ''' month apart. All but the last get the truncated share, and the last gets what is left.
    ''' Returns False on any failed statement so that the caller rolls back. pardtDespesa must
    ''' already be a quoted literal.
    ''' </summary>
    Private Function funGravaParcelas(pardtDespesa _
                                        , parnrDependente _
                                        , partpDespesa _
                                        , pardtCompetencia _
                                        , parvlTotal _
                                        , parnrParcela) As Boolean

        Dim rc As Integer
        Dim tmpinPercentual As Double
        Dim vlTotalParcela As Double

        Dim dtCompetenciaParcela As Date
        Dim rdoParc As DAORecordset
        Dim intParc As Short
        Dim intNrParcGerPreviamente As Short

        Dim iAux As Short
        Dim dcmTotalParcela As Decimal
        Dim dcmValorParcela As Decimal

        vlTotalParcela = 0
        intNrParcGerPreviamente = 0

        'verifica as parcelas já geradas; as de cálculo fechado são mantidas e as demais excluídas
        rc = supCreateRecordset(String.Format("SELECT *" & vbCrLf _
                                        & "            FROM LancamentoDespesaParcela" & vbCrLf _
                                        & "            WHERE CdMatricula = {0}" & vbCrLf _
                                        & "            	AND SqContrato = {1}" & vbCrLf _
                                        & "            	AND cdOperadora = {2}" & vbCrLf _
                                        & "            	AND dtDespesa = {3}" & vbCrLf _
                                        & "            	AND nrDependente = {4}" & vbCrLf _
                                        & "            	AND cdTipoDespesa = {5}" & vbCrLf _
                                        & "            ORDER BY nrParcela" _
                                        , glfcdMatricula, glfSqcontrato, Val(mskcdOperadora.Text) _
                                        , pardtDespesa _
                                        , parnrDependente _
                                        , partpDespesa) _
                                        , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                                        , TipoRecordset.trSnapshot _
                                        , glbPlataforma, rdoParc)
        If Not rc Then
            funGravaParcelas = False
            Exit Function
        End If

        With rdoParc
            Try
                Do While .EOF = False
                    ' Kept instalments count toward intNrParcGerPreviamente, so numbering and the
                    ' first new competence continue after them.
                    If VerificaCalculoFechadoData(0, !DtCompetencia.Value, 0, 9) Then
                        vlTotalParcela = vlTotalParcela + !vlParcela.Value
                        intNrParcGerPreviamente = intNrParcGerPreviamente + 1
                    Else
                        rc = supCreateRecordset(String.Format("DELETE" & vbCrLf _
                                                        & "                        FROM LancamentoDespesaParcela" & vbCrLf _
                                                        & "                        WHERE CdMatricula = {0}" & vbCrLf _
                                                        & "                        	AND SqContrato = {1}" & vbCrLf _
                                                        & "                        	AND cdOperadora = {2}" & vbCrLf _
                                                        & "                        	AND dtDespesa = {3}" & vbCrLf _
                                                        & "                        	AND nrDependente = {4}" & vbCrLf _
                                                        & "                        	AND cdTipoDespesa = {5}" & vbCrLf _
                                                        & "                        	AND nrParcela = {6}" _
                                                        , glfcdMatricula, glfSqcontrato _
                                                        , Val(mskcdOperadora.Text) _
                                                        , pardtDespesa _
                                                        , parnrDependente _
                                                        , partpDespesa _
                                                        , !nrParcela.Value) _
                                                        , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                                                        , TipoRecordset.trExecute _
                                                        , glbPlataforma)
                        If Not rc Then
                            funGravaParcelas = False
                            Exit Function
                        End If
                    End If

                    .MoveNext()
                Loop
            Finally
                .Close()
            End Try
        End With

        intParc = intNrParcGerPreviamente
        ' When the kept instalments already cover the total, nothing new is inserted.
        If parvlTotal = vlTotalParcela Then
            funGravaParcelas = True
        Else
            ' Worked example: a total of 100 with 3 instalments and one kept instalment of 33.33
            ' leaves 66.67 for 2 instalments. With the truncation described below the share is
            ' 33.33, so instalment 2 gets 33.33 and instalment 3 gets the remaining 33.34.
            dcmTotalParcela = CDec(parvlTotal - vlTotalParcela)
            'o TruncaDecimal calcula o valor total dividido pelo n° de parcelas, desprezando a partir das 2 primeiras casas decimais
            '    o restante acima das duas primeiras casas decimais (se existir) será incluida na última parcela
            tmpinPercentual = TruncaDecimal((dcmTotalParcela / (parnrParcela - intParc)), 2)
            dtCompetenciaParcela = CDate6(pardtCompetencia)
            ' The first new competence is shifted by the number of kept instalments; with one
            ' kept, instalment 2 lands one month after pardtCompetencia.
            dtCompetenciaParcela = DateAdd6("m", intParc, dtCompetenciaParcela)

            ' iAux continues the numbering after the kept instalments, up to parnrParcela.
            For iAux = (intParc + 1) To parnrParcela
                If iAux = Val(parnrParcela) Then
                    dcmValorParcela = dcmTotalParcela 'soma o restante que existir (acima das 2 primeiras casas decimais) do calculo acima para a última parcela
                Else
                    dcmValorParcela = CDec(tmpinPercentual)
                End If


                ' New instalments are stored with inGerado 0. Only rows with -1 block edits and
                ' deletion through funVerificaParcGerada with parDescontada True.
                rc = supCreateRecordset(String.Format("INSERT INTO LancamentoDespesaParcela " & vbCrLf _
                                & "                (" & vbCrLf _
                                & "                	cdMatricula" & vbCrLf _
                                & "                	,sqContrato" & vbCrLf _
                                & "                	,cdOperadora" & vbCrLf _
                                & "                	,dtDespesa" & vbCrLf _
                                & "                	,nrDependente" & vbCrLf _
                                & "                	,cdTipoDespesa" & vbCrLf _
                                & "                	,nrParcela" & vbCrLf _
                                & "                	,dtCompetencia" & vbCrLf _
                                & "                	,vlParcela" & vbCrLf _
                                & "                	,inGerado" & vbCrLf _
                                & "                )" & vbCrLf _
                                & "                VALUES " & vbCrLf _
                                & "                (" & vbCrLf _
                                & "                	{0}" & vbCrLf _
                                & "                	,{1}" & vbCrLf _
                                & "                	,{2}" & vbCrLf _
                                & "                	,{3}" & vbCrLf _
                                & "                	,{4}" & vbCrLf _
                                & "                	,{5}" & vbCrLf _
                                & "                	,{6}" & vbCrLf _
                                & "                	,'{7}'" & vbCrLf _
                                & "                	,{8}" & vbCrLf _
                                & "                	,0" & vbCrLf _
                                & "                )" _
                                , glfcdMatricula _
                                , glfSqcontrato _
                                , Val(mskcdOperadora.Text) _
                                , pardtDespesa _
                                , parnrDependente _
                                , partpDespesa _
                                , iAux _
                                , Format6(dtCompetenciaParcela, "mm/dd/yyyy", 0, 0) _
                                , supConverteNumeroFormatoAmericano(CDbl(dcmValorParcela))) _
                                , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                                , TipoRecordset.trExecute _
                                , glbPlataforma)
                If Not rc Then
                    funGravaParcelas = False
                    Exit Function
                End If

                ' Subtracting each inserted value leaves dcmTotalParcela holding exactly what the
                ' last instalment needs, so the inserted instalments add up to the remaining
                ' total.
                dcmTotalParcela = dcmTotalParcela - dcmValorParcela
                dtCompetenciaParcela = DateAdd6("m", 1, dtCompetenciaParcela)
            Next

            funGravaParcelas = True
        End If

    End Function

    ''' <summary>
    ''' Applies the same stripping as trgDesp_ColumnChange when the current row changes while the
    ''' cursor is in column 4.
    ''' </summary>
    Public Sub trgDesp_RowChange() Handles trgDesp.RowChange
        Try
            If trgDesp.ColumnIndex <> 4 Then
                Exit Sub
            End If

            If InStr(glfArrayDesp(trgDesp.RowIndex).tpDespesa, "-") <= 0 Then
                Exit Sub
            End If

            'posiciona o tipo de despesa no formato sem a descrição a fim de facilitar o posterior lançamento da despesa
            glfArrayDesp(trgDesp.RowIndex).tpDespesa = Mid(glfArrayDesp(trgDesp.RowIndex).tpDespesa, 1, InStr(glfArrayDesp(trgDesp.RowIndex).tpDespesa, "-") - 1)
            trgDesp.Refresh(trgDesp.RowIndex)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Validates each edited cell and stores it into glfArrayDesp; setting Cancel keeps the user in
    ''' the cell. Unchanged non-empty values return early. For rows read from the database, a new
    ''' date, dependant, type, competence or total is refused when funVerificaParcGerada finds
    ''' instalments with inGerado -1. The glfClick flag set by trgDesp_Click skips one call.
    ''' </summary>
    Public Sub trgDesp_CellValidate(ByRef Row As Integer _
                                                , ByRef Col As Short _
                                                , ByRef Value As String _
                                                , ByRef Cancel As Boolean) Handles trgDesp.CellValidate
        Dim strNome As String = ""
        Dim tmpTipoDespesa As String = ""
        Dim rdoFunc As DAORecordset
        Dim rc As Integer
        Dim strSQL As String = ""

        Try
            If supValidaCampo(trgDesp) = False Then
                Exit Sub
            End If

            If glfClick = True Then
                glfClick = False
                Exit Sub
            End If

            Select Case Col

                Case 1 'dtDespesa
                    ' An unchanged non-empty date returns before the instalment check, so
                    ' revisiting a locked row raises no message.
                    If glfArrayDesp(Row).dtDespesa = (Value) And Value <> vbNullString Then
                        Exit Sub
                    End If

                    If glfArrayDesp(Row).Banco <> vbNullString Then
                        If funVerificaParcGerada(glfArrayDesp(Row).dtDespesa _
                                                 , glfArrayDesp(Row).HrDespesa _
                                                 , glfArrayDesp(Row).nrDependente _
                                                 , glfArrayDesp(Row).tpDespesa _
                                                 , True) Then
                            supSMsgBox("Não é possível alterar a data da despesa, pois já existem parcelas descontadas do funcionário para esta despesa.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If Value = vbNullString Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If
                    If trgDesp.ColumnIndex = 1 Then
                        If supValidaData(trgDesp, Value) = False Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    glfArrayDesp(Row).dtDespesa = Value


                Case 2 'nrDependente
                    If glfArrayDesp(Row).nrDependente = (Value) And Value <> vbNullString Then
                        Exit Sub
                    End If

                    If glfArrayDesp(Row).Banco <> vbNullString Then
                        If funVerificaParcGerada(glfArrayDesp(Row).dtDespesa _
                                                 , glfArrayDesp(Row).HrDespesa _
                                                 , glfArrayDesp(Row).nrDependente _
                                                 , glfArrayDesp(Row).tpDespesa _
                                                 , True) Then
                            supSMsgBox("Não é possível alterar o dependente da despesa, pois já existem parcelas descontadas do funcionário para esta despesa.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If glfArrayDesp(Row).dtDespesa <> vbNullString And Value = vbNullString Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    'valida dependente
                    strSQL = String.Format("SELECT TOP 1 " & vbCrLf _
                                 & "                        	pessoa.nmPessoa AS nmPessoa" & vbCrLf _
                                 & "                        	,planobeneficiariodep.nrDependente AS nrDependente" & vbCrLf _
                                 & "                        FROM planobeneficiariodep, pessoa" & vbCrLf _
                                 & "                        WHERE planobeneficiariodep.cdOperadora = {0}" & vbCrLf _
                                 & "                        	AND planobeneficiariodep.cdMatricula = {1}" & vbCrLf _
                                 & "                        	AND planobeneficiariodep.sqContrato = {2}" & vbCrLf _
                                 & "                        	AND planobeneficiariodep.nrDependente = {3}" & vbCrLf _
                                 & "                        	AND pessoa.cdpessoa = CASE " & vbCrLf _
                                 & "                        		WHEN planobeneficiariodep.cdpessoadep = 0" & vbCrLf _
                                 & "                        			THEN planobeneficiariodep.cdpessoa" & vbCrLf _
                                 & "                        		ELSE planobeneficiariodep.cdpessoadep" & vbCrLf _
                                 & "                        		END" _
                                , Val(mskcdOperadora.Text) _
                                , glfcdMatricula _
                                , Val(mskSqContrato.Text) _
                                , Val(Value))

                    ' The inclusion-date and termination conditions apply only once the row has a
                    ' valid date; without one, any dependant of the contract passes.
                    If IsDate6(glfArrayDesp(Row).dtDespesa) Then
                        strSQL = strSQL & String.Format("    AND planobeneficiariodep.dtinclusao <= '{0}'", Format6(glfArrayDesp(Row).dtDespesa, "mm/dd/yyyy", 0, 0))
                        strSQL = strSQL & "    AND NOT EXISTS (SELECT 1 FROM FUNCIONARIO WHERE FUNCIONARIO.CdMatricula=planobeneficiariodep.CdMatricula AND FUNCIONARIO.SqContrato=planobeneficiariodep.SqContrato AND DtRescisao IS NOT NULL) "
                    End If

                    rc = supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma, rdoFunc)

                    If Not rc Then
                        Cancel = True
                    Else
                        With rdoFunc
                            If .EOF Then
                                .Close()
                                supSMsgBox("Dependente não cadastrado.", vbExclamation + vbOKOnly)
                                Cancel = True
                            Else
                                strNome = !NmPessoa.Value

                                .Close()

                                ' The looked-up name and the number normalised by Val are both
                                ' stored; for example '03' becomes 3.
                                glfArrayDesp(Row).nmDependente = strNome
                                glfArrayDesp(Row).nrDependente = Val(Value)
                            End If
                        End With
                    End If


                ' The type is resolved first. Re-entering the stored value rewrites it in 'code -
                ' description' form and stops, and so does a value that resolves to what is
                ' stored.
                Case 4 'tpDespesa
                    tmpTipoDespesa = funRetornaTpDespesa(Value)
                    If Trim(glfArrayDesp(Row).tpDespesa) = Trim(Value) And Trim(Value) <> vbNullString Then
                        glfArrayDesp(Row).tpDespesa = tmpTipoDespesa
                        Exit Sub
                    End If

                    If Trim(glfArrayDesp(Row).tpDespesa) = tmpTipoDespesa And tmpTipoDespesa <> vbNullString Then
                        Exit Sub
                    End If

                    If glfArrayDesp(Row).nrDependente <> vbNullString And Value = vbNullString Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    If glfArrayDesp(Row).Banco <> vbNullString Then
                        If funVerificaParcGerada(glfArrayDesp(Row).dtDespesa _
                                                 , glfArrayDesp(Row).HrDespesa _
                                                 , glfArrayDesp(Row).nrDependente _
                                                 , glfArrayDesp(Row).tpDespesa _
                                                 , True) Then
                            supSMsgBox("Não é possível alterar o tipo de despesa da despesa, pois já existem parcelas descontadas do funcionário para esta despesa.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If Trim(tmpTipoDespesa) = vbNullString Then
                        supSMsgBox("Despesa não cadastrada.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    Else
                        glfArrayDesp(Row).tpDespesa = tmpTipoDespesa
                    End If

                Case 5 'DtCompetencia
                    If Value = vbNullString Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Builds a first-of-month date from the masked text: five characters MYYYY
                    ' become 01/0M/YYYY, and six characters MMYYYY become 01/MM/YYYY.
                    If Len6(Value) < 6 Then
                        Value = "01" & "/" & "0" & Left(Value, 1) & "/" & Right(Value, 4)
                    Else
                        Value = "01" & "/" & Left(Value, 2) & "/" & Right(Value, 4)
                    End If

                    If supValidaData(trgDesp, "01" & "/" & Value) = False Then
                        Cancel = True
                        Exit Sub
                    End If

                    ' An unchanged competence returns before the instalment and glbDtRef checks.
                    If IsDate6(Value) And IsDate6(glfArrayDesp(Row).DtCompetencia) Then
                        If CDate(glfArrayDesp(Row).DtCompetencia) = CDate6(Value) Then
                            Exit Sub
                        End If
                    End If

                    If glfArrayDesp(Row).Banco <> vbNullString Then
                        If funVerificaParcGerada(glfArrayDesp(Row).dtDespesa _
                                                 , glfArrayDesp(Row).HrDespesa _
                                                 , glfArrayDesp(Row).nrDependente _
                                                 , glfArrayDesp(Row).tpDespesa _
                                                 , True) Then

                            supSMsgBox("Não é possível alterar a competência do 1º desconto da despesa, pois já existem parcelas descontadas do funcionário para esta despesa.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' A competence earlier than glbDtRef is refused.
                    If CDate6(Value) < CDate6(glbDtRef) Then

                        supSMsgBox("A competência informada não poderá ser utilizada, pois o cálculo da competência " & Format6(Value, "mm/yyyy", 0, 0) & " já está fechado.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    If trgDesp.ColumnIndex = 5 Then
                        If supValidaData(trgDesp, CDate6(Value)) = False Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    glfArrayDesp(Row).DtCompetencia = Value
                    trgDesp.Refresh(trgDesp.RowIndex)


                Case 6 'vlTotal
                    If glfArrayDesp(Row).vlTotal = Value And Value <> vbNullString Then
                        Exit Sub
                    End If

                    If glfArrayDesp(Row).Banco <> vbNullString Then
                        If funVerificaParcGerada(glfArrayDesp(Row).dtDespesa _
                                                 , glfArrayDesp(Row).HrDespesa _
                                                 , glfArrayDesp(Row).nrDependente _
                                                 , glfArrayDesp(Row).tpDespesa _
                                                 , True) Then
                            supSMsgBox("Não é possível alterar o valor da despesa, pois já existem parcelas descontadas do funcionário para esta despesa.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If glfArrayDesp(Row).nrDependente <> vbNullString And Value = vbNullString Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    ' A zero total forces the instalment count to 0. Decimal commas become points,
                    ' so Val reads '150,50' as 150.5 rather than 150.
                    If Val(Replace(Value, ",", ".")) = 0 Then
                        glfArrayDesp(Row).nrParcelas = "0"
                    End If

                    glfArrayDesp(Row).vlTotal = Value


                Case 7 'nrParcelas

                    ' Rules for the count: a positive total needs at least one instalment, and a
                    ' stored row can't drop to NrParcelasCalcFechado or fewer. A zero total saves
                    ' 0. Example: with 3 instalments in closed calculations, entering 3 is refused
                    ' and 4 is accepted.
                    If Val(Replace(glfArrayDesp(Row).vlTotal, ",", ".")) > 0 And Val(Replace(Value, ",", ".")) = 0 Then
                        supSMsgBox("Número de parcelas deverá ser 0 (zero) quando o valor total for 0 (zero).", vbExclamation + vbOKOnly)
                        Cancel = True
                    Else
                        If glfArrayDesp(Row).NrParcelasCalcFechado > 0 AndAlso Val(Value) <= glfArrayDesp(Row).NrParcelasCalcFechado Then
                            supSMsgBox("Não é possível alterar o número de parcelas da despesa para um número menor ou igual ao número de parcelas já descontadas do funcionário para esta despesa.", vbExclamation + vbOKOnly)
                            Cancel = True
                        Else
                            If Val(Replace(glfArrayDesp(Row).vlTotal, ",", ".")) = 0 Then
                                glfArrayDesp(Row).nrParcelas = "0"
                            Else
                                glfArrayDesp(Row).nrParcelas = Val(Value)
                            End If
                        End If
                    End If

            End Select

            ' Redraws the current row after any change that reaches this point.
            trgDesp.Refresh(trgDesp.RowIndex)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies the text of each trgParc cell from glfArrayParc by row number.
    ''' </summary>
    Public Sub trgParc_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgParc.Fetch
        Try
            If Row < 0 Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    '[nrParcela]
                    Value = glfArrayParc(Row).nrParcela
                Case 2
                    '[DtCompetencia]
                    Value = glfArrayParc(Row).DtCompetencia
                Case 3
                    '[vlParcela]
                    Value = glfArrayParc(Row).vlParcela
                Case 4
                    '[InGerado]
                    Value = glfArrayParc(Row).InGerado
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Steps the header back one stage per click. With data loaded (operator disabled), it
    ''' re-enables the operator, empties the grids and disables Grava. With the operator editable
    ''' but the employee fields disabled, it re-enables them and clears the operator. With
    ''' everything editable, it clears all four fields and returns before the resets below. The
    ''' other two paths also zero glbCdAtivo and disable and uncheck chkHistoricoCompleto.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        'sbbButtonBar_Limpa - Limpa a Janela para a Entrada de Dados
        Try
            If mskcdOperadora.Enabled Then
                If txtCdMatricula.Enabled AndAlso txtNmFuncionario.Enabled Then
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    mskcdOperadora.Clear()

                    supVoltaCampo(txtNmFuncionario)
                    Exit Sub
                Else
                    txtNmFuncionario.Enabled = True
                    txtCdMatricula.Enabled = True
                    mskcdOperadora.Clear()

                    supVoltaCampo(txtCdMatricula)
                End If
            Else
                mskcdOperadora.Enabled = True
                supVoltaCampo(mskcdOperadora)

                Limpa_Grid()

                sbbButtonBar.Buttons("Grava").Enabled = False
            End If

            glbCdAtivo = 0
            chkHistoricoCompleto.Enabled = False
            chkHistoricoCompleto.Checked = False

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Wires the employee selector to the header fields, enables fetch attributes on every trgDesp
    ''' column and empties both grids. It also arms glfInPrimeiraVez so that the first Form_Paint
    ''' clears the form. chkHistoricoCompleto stays disabled until the operator is confirmed.
    ''' </summary>
    Public Sub Form_Load()
        'Form_Load
        Dim i As Short

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            'instacia o componente de seleção de funcionário
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            ajustaPropriedadesPadrao(Form)

            'identifica que as colunas da grid tem a propriedade de fetch ativada
            For i = 1 To trgDesp.Columns
                trgDesp.Column(i).FetchAttributes = True
            Next i

            Screen6.MousePointer = MousePointerConstants.vbDefault

            Limpa_Grid()

            ' Uses the same arguments that sbbButtonBar_Grava checks again at save time.
            glfCalculoFechado = VerificaCalculoFechado(0, 9)

            chkHistoricoCompleto.Enabled = False

            glfInPrimeiraVez = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Resets glfArrayDesp to its placeholder slot 0, shows zero rows, then clears the instalment
    ''' grid too.
    ''' </summary>
    Private Sub Limpa_Grid()
        Try
            ReDim glfArrayDesp(0)
            trgDesp.Rows = 0

            Limpa_GridParc()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Resets glfArrayParc to its placeholder slot and hides the instalment grid.
    ''' </summary>
    Private Sub Limpa_GridParc()
        Try
            ReDim glfArrayParc(0)
            trgParc.Rows = 0
            trgParc.Visible = False

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the current expense row's instalments, ordered by nrParcela, into glfArrayParc and
    ''' shows them in trgParc. The query uses the row's date and time and the type code, so it finds
    ''' only instalments with the exact stored timestamp. A failed query leaves the grid visible and
    ''' empty.
    ''' </summary>
    Private Sub MontaGridParc()
        Dim rdoParc As DAORecordset
        Dim rc As Integer
        Dim strtmpCdTipoDespesa As String

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        Call Limpa_GridParc()

        trgParc.Visible = True

        ReDim glfArrayParc(0)

        ' The type may be bare or 'code - description'; only the code goes into the query.
        If InStr(glfArrayDesp(trgDesp.RowIndex).tpDespesa, " - ") = 0 Then
            strtmpCdTipoDespesa = glfArrayDesp(trgDesp.RowIndex).tpDespesa
        Else
            strtmpCdTipoDespesa = Mid(glfArrayDesp(trgDesp.RowIndex).tpDespesa, 1, InStr(glfArrayDesp(trgDesp.RowIndex).tpDespesa, " - ") - 1)
        End If


        rc = supCreateRecordset(String.Format("SELECT " & vbCrLf _
                                        & "            	nrParcela" & vbCrLf _
                                        & "            	,dtCompetencia" & vbCrLf _
                                        & "            	,vlParcela" & vbCrLf _
                                        & "            	,inGerado" & vbCrLf _
                                        & "            FROM LancamentoDespesaParcela" & vbCrLf _
                                        & "            WHERE CdMatricula = {0}" & vbCrLf _
                                        & "            	AND SqContrato = {1}" & vbCrLf _
                                        & "            	AND cdOperadora = {2}" & vbCrLf _
                                        & "            	AND dtDespesa = '{3} {4}'" & vbCrLf _
                                        & "            	AND nrDependente = {5}" & vbCrLf _
                                        & "            	AND cdTipoDespesa = {6}" & vbCrLf _
                                        & "            ORDER BY nrParcela" _
                                        , glfcdMatricula _
                                        , glfSqcontrato _
                                        , Val(mskcdOperadora.Text) _
                                        , supDuplicaAspas(Format6(glfArrayDesp(trgDesp.RowIndex).dtDespesa, "mm/dd/yyyy", 0, 0)) _
                                        , supDuplicaAspas(glfArrayDesp(trgDesp.RowIndex).HrDespesa) _
                                        , glfArrayDesp(trgDesp.RowIndex).nrDependente _
                                        , strtmpCdTipoDespesa) _
                                   , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                                   , TipoRecordset.trSnapshot _
                                   , glbPlataforma, rdoParc)

        If Not rc Then Exit Sub


        With rdoParc
            Try
                If .EOF = False Then
                    Do While .EOF = False
                        ReDim Preserve glfArrayParc(UBound6(glfArrayParc, 1) + 1)

                        glfArrayParc(UBound6(glfArrayParc, 1)).nrParcela = !nrParcela.Value
                        glfArrayParc(UBound6(glfArrayParc, 1)).DtCompetencia = !DtCompetencia.Value
                        glfArrayParc(UBound6(glfArrayParc, 1)).vlParcela = !vlParcela.Value
                        ' An inGerado of -1 shows as 'Sim' and any other value as 'Não'.
                        glfArrayParc(UBound6(glfArrayParc, 1)).InGerado = If(!InGerado.Value = -1, "Sim", "Não")
                        glfArrayParc(UBound6(glfArrayParc, 1)).idFechado = VerificaCalculoFechadoData(0, !DtCompetencia.Value, 0, 9)

                        .MoveNext()

                    Loop
                End If
            Finally
                .Close()
            End Try
        End With

        Call IncluiNovaLinhaParc()

        trgParc.Rows = UBound6(glfArrayParc, 1)

        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Reloads glfArrayDesp from LancamentoDespesa for the form keys, ordered by date. Unless full
    ''' history is checked, it loads only expenses still running at glbDtRef. Each row gets its
    ''' stored timestamp split into day and time, its dependant name and type text resolved, and the
    ''' Banco mark. Its instalments that VerificaCalculoFechadoData reports closed are counted into
    ''' NrParcelasCalcFechado. A blank row is appended for new entries.
    ''' </summary>
    Private Sub MontaGrid()
        Dim rdoDesp As DAORecordset
        Dim rdoParc As DAORecordset
        Dim rc As Integer
        Dim intIndex As Short

        Dim strSQL As String
        Dim intParcelasGeradas As Short

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        Call Limpa_Grid()

        ReDim glfArrayDesp(0)

        strSQL = String.Format("SELECT *" & vbCrLf _
                         & "            FROM LancamentoDespesa" & vbCrLf _
                         & "            WHERE CdMatricula = {0}" & vbCrLf _
                         & "            	AND SqContrato = {1}" & vbCrLf _
                         & "            	AND cdOperadora = {2}" _
                        , glfcdMatricula, glfSqcontrato _
                        , Val(mskcdOperadora.Text))

        If chkHistoricoCompleto.Checked = False Then
            strSQL = strSQL & String.Format(" AND DATEADD(month, qtParcelas-1, dtDespesa) >= '{0}'", Format6(glbDtRef, "mm/dd/yyyy", 0, 0))
        End If

        strSQL = strSQL & " ORDER BY DtDespesa"

        rc = supCreateRecordset(strSQL, 0, glbDataBaseEmpresa _
                                    , glbDatabaseEmpresaODBC _
                                    , TipoRecordset.trSnapshot _
                                    , glbPlataforma, rdoDesp)
        If Not rc Then
            Exit Sub
        End If

        With rdoDesp
            Try
                If .EOF = False Then
                    Do While .EOF = False
                        ReDim Preserve glfArrayDesp(UBound6(glfArrayDesp, 1) + 1)

                        intIndex = UBound6(glfArrayDesp, 1)

                        glfArrayDesp(intIndex).dtDespesa = Format6((!dtDespesa.Value), "dd/mm/yyyy", 0, 0)
                        glfArrayDesp(intIndex).HrDespesa = Format6((!dtDespesa.Value), "hh:mm:ss", 0, 0)
                        glfArrayDesp(intIndex).nrDependente = !nrDependente.Value
                        ' The dependant name comes from DEPENDENTE through glbCdPessoa, not from
                        ' the planobeneficiariodep table used by the cell validation.
                        glfArrayDesp(intIndex).nmDependente = funRetornaDependente(Val(glbCdPessoa), Val(!nrDependente.Value))
                        glfArrayDesp(intIndex).tpDespesa = funRetornaTpDespesa((!cdTipoDespesa.Value))
                        glfArrayDesp(intIndex).DtCompetencia = !dtCompetencia1Desconto.Value
                        glfArrayDesp(intIndex).vlTotal = !vlTotal.Value
                        glfArrayDesp(intIndex).nrParcelas = !qtParcelas.Value
                        ' Banco becomes the string 'True'; any non-empty value marks a stored row
                        ' for the edit and delete guards.
                        glfArrayDesp(intIndex).Banco = True
                        intParcelasGeradas = 0

                        ' Looks up the instalments by the day and time just split off, which the
                        ' template wraps in quotes.
                        strSQL = String.Format("SELECT *" & vbCrLf _
                                             & "                        FROM LancamentoDespesaParcela" & vbCrLf _
                                             & "                        WHERE CdMatricula = {0}" & vbCrLf _
                                             & "                        	AND SqContrato = {1}" & vbCrLf _
                                             & "                        	AND cdOperadora = {2}" & vbCrLf _
                                             & "                        	AND dtDespesa = '{3} {4}'" & vbCrLf _
                                             & "                        	AND nrDependente = {5}" & vbCrLf _
                                             & "                        	AND cdTipoDespesa = {6}" & vbCrLf _
                                             & "                        ORDER BY nrParcela" _
                                             , glfcdMatricula, glfSqcontrato _
                                             , Val(mskcdOperadora.Text) _
                                             , Format6(glfArrayDesp(intIndex).dtDespesa, "mm/dd/yyyy", 0, 0) _
                                             , glfArrayDesp(intIndex).HrDespesa _
                                             , glfArrayDesp(intIndex).nrDependente _
                                             , !cdTipoDespesa.Value)

                        rc = supCreateRecordset(strSQL, 0, glbDataBaseEmpresa _
                                                    , glbDatabaseEmpresaODBC _
                                                    , TipoRecordset.trSnapshot _
                                                    , glbPlataforma, rdoParc)
                        If Not rc Then
                            Exit Sub
                        End If

                        With rdoParc
                            Try
                                Do While .EOF = False
                                    If VerificaCalculoFechadoData(0, !DtCompetencia.Value, 0, 9) Then
                                        intParcelasGeradas = intParcelasGeradas + 1
                                    End If

                                    .MoveNext()

                                Loop
                            Finally
                                .Close()
                            End Try
                        End With

                        ' This count is the lower bound trgDesp_CellValidate enforces on the
                        ' instalment column.
                        glfArrayDesp(intIndex).NrParcelasCalcFechado = intParcelasGeradas

                        .MoveNext()

                    Loop
                End If
            Finally
                .Close()
            End Try
        End With

        Call IncluiNovaLinha()


        trgDesp.Rows = UBound6(glfArrayDesp, 1)

        glfExcluiFicha = False

        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Stores the selected employee's matricula and contract as the form keys and finalises the
    ''' selector.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            glfcdMatricula = Val(SelecaoFuncionario.Matricula)
            glfSqcontrato = Val(SelecaoFuncionario.Contrato)

            SelecaoFuncionario.Finalize()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to SUControlador and starts glfinMensalidadeValor as an empty string.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
        glfinMensalidadeValor = ""
    End Sub

End Class
