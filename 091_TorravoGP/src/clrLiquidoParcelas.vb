' Maintains net-pay installment criteria. Each criterion is keyed by competence month, calculation
' type, habilitation sequence and criterion code, and holds a list of ascending upper-bound bands,
' each carrying either a fixed amount or a percentage. Headers are stored in LiquidoCriterio and
' bands in LiquidoCriterioIntervalo. Key fields are filled in order (date, calculation type,
' habilitation, code); leaving the code runs Leitura, which loads the bands into the 1-based
' locIntervalo array, locks the key and picks insert or update mode. The grid trgIntervalo shows
' locIntervalo through its Fetch event, and its edit events keep each band's lower bound one cent
' above the previous upper bound. Grava and Exclui rewrite or delete header and bands inside one
' transaction, and GerarParcelas applies the bands to each selected employee's outstanding Liquido
' balance to write one installment row.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUGRID
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Public Class clrLiquidoParcelas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Employee selection filter; GerarParcelas turns it into extra WHERE conditions through
    ''' modSELECAO.funSQLSelecao, so only the chosen employees get installments.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Shared recordset reused by Leitura (criterion bands, then the Liquido usage check) and by
    ''' sbbButtonBar_Imprime; each routine closes it after reading.
    ''' </summary>
    Private snpLiquidoCriterio As VBLibrary.DAORecordset
    Private locRetorno As Short
    ''' <summary>
    ''' Band table behind trgIntervalo, used 1-based: element 0 is never shown, grid row N maps to
    ''' element N, and UBound6 equals the row count. campo1 is the lower bound, always derived (0.01
    ''' for row 1, otherwise previous campo2 + 0.01); campo2 is the upper bound typed by the user;
    ''' campo3 is the amount or percentage. All three are kept as formatted strings and parsed back
    ''' with CDbl.
    ''' </summary>
    Private locIntervalo() As typQualquer
    '--------------------------------- Variáveis de Atualização -----------------------------------'
    Private locInclui As Short
    ''' <summary>
    ''' Numeric tpCalculo code for the selected cboTipoCalculo entry, set in cboTipoCalculo_Leave
    ''' (list index 0→9, 1→10, 2→8, 3→3, 4→5, 5→6, 6→7, 7→2). It is the tpCalculo filter in every
    ''' query and starts at 9 to match the default index 0.
    ''' </summary>
    Private locTipoCalculo As Short

    ''' <summary>
    ''' Removes the grid's current row from locIntervalo by shifting each later element down one
    ''' slot and dropping the last, then rebuilds every lower bound so the chain stays contiguous.
    ''' Example: with bands ending at 100.00, 500.00 and 900.00, removing the middle one leaves
    ''' 0.01–100.00 and 100.01–900.00. When the last band goes, a blank row is appended, so the grid
    ''' never ends up with zero rows.
    ''' </summary>
    Private Sub excluilinha()

        Dim lokContador As Short

        ' RowIndex 0 means no band row is selected, so nothing is removed and focus goes back to
        ' the date field.
        If trgIntervalo.RowIndex > 0 Then
            For lokContador = trgIntervalo.RowIndex + 1 To trgIntervalo.Rows
                locIntervalo(lokContador - 1) = locIntervalo(lokContador)
            Next
            ' Shrinks the array after the shift; the duplicated last element is discarded here.
            ReDim Preserve locIntervalo(UBound6(locIntervalo, 1) - 1)
            ' Lower bounds are recomputed for all rows, because the row after the removed one must
            ' now start right after its new predecessor's upper bound.
            For lokContador = 1 To UBound6(locIntervalo, 1)
                If lokContador = 1 Then
                    locIntervalo(lokContador).campo1 = Format6(0.01, "###,###,##0.00", 0, 0)
                Else
                    locIntervalo(lokContador).campo1 = Format6(CDbl(locIntervalo(lokContador - 1).campo2) + 0.01, "###,###,##0.00", 0, 0)
                End If
            Next
            If UBound6(locIntervalo, 1) = 0 Then
                IncluiNovaLinha()
            Else
                trgIntervalo.Rows = UBound6(locIntervalo, 1)
                trgIntervalo.Refresh(0)
            End If
        Else
            SULibrary.modSULIB.supVoltaCampo(mskDataRef)
        End If

    End Sub
    ''' <summary>
    ''' Fills the fixed combo lists, empties the band array and grid, and hands over to Limpa_form
    ''' for the remaining defaults. The order of the cboTipoCalculo items matters, because
    ''' cboTipoCalculo_Leave maps list positions, not texts, to tpCalculo codes.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Call modGPLIB.ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Index 0 is the unused slot, so an array with UBound 0 means no bands.
            ReDim locIntervalo(0)
            trgIntervalo.Rows = 0
            trgIntervalo.Refresh(0)

            cboTipoCalculo.AddItem("Folha Mensal", -1)
            cboTipoCalculo.AddItem("Folha Complementar", -1)
            cboTipoCalculo.AddItem("Folha Adiantamento", -1)
            cboTipoCalculo.AddItem("Férias", -1)
            cboTipoCalculo.AddItem("13° Salário Adiantamento", -1)
            cboTipoCalculo.AddItem("13° Salário Anual", -1)
            cboTipoCalculo.AddItem("13° Salário Final", -1)
            cboTipoCalculo.AddItem("Rescisão Complementar", -1)
            cboTipoCalculo.ListIndex = 0
            ' Set directly to the code for list index 0, since the position-to-code mapping is
            ' otherwise only applied in cboTipoCalculo_Leave.
            locTipoCalculo = 9

            ' The habilitation list starts with only "1"; VerificaHabilitacao may later replace it
            ' with the sequences found for the month.
            cboSqHabilitacao.AddItem("1", -1)
            cboSqHabilitacao.ListIndex = 0

            cboTipoParcela.AddItem("Valor", -1)
            cboTipoParcela.AddItem("Percentual", -1)

            cboTipoParcela.ListIndex = 0
            ' The column 3 header follows the parcel type, showing Valor or Percentual.
            trgIntervalo.Column(3).Header = cboTipoParcela.Text

            Call Limpa_form()

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Writes installment number txtcdParcela for every employee contract matched by the selection
    ''' filter, using the bands in locIntervalo and the balance held in Liquido for the month and
    ''' calculation type. All writes run inside one transaction that is committed at the end, after
    ''' which the form is cleared. A contract is skipped through ProximoFunc when it has no Liquido
    ''' rows, already has a later installment, has the target installment flagged as paid, or has
    ''' nothing left to pay.
    ''' </summary>
    Private Sub GerarParcelas()

        Dim lokContador As Short
        Dim lokrecFunc As VBLibrary.DAORecordset
        Dim lokrecParcela As VBLibrary.DAORecordset
        Dim lokTotal As Double
        Dim lokPago As Double
        Dim lokValor As Double
        Dim lokParcela As Double
        Dim lokRegrava As Short

        ' Errors jump to Erro1, where supVerificaErro decides between retrying the failing
        ' statement and clearing the form.
        On Error GoTo Erro1

        Call supBeginTrans()

        glbSQL = "Select * from Funcionario "
        glbSQL = glbSQL & " Where cdMatricula > 0 "
        ' Adds the conditions built from dadosSelecaoFuncionario; ordering by registration and
        ' contract gives a stable walk over contracts.
        glbSQL = glbSQL & modSELECAO.funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        glbSQL = glbSQL & " order by cdMatricula, sqContrato"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lokrecFunc) Then Exit Sub

        Do While Not lokrecFunc.EOF

            glbSQL = "Select * from Liquido "
            glbSQL = glbSQL & " Where cdMatricula = " & lokrecFunc("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato = " & lokrecFunc("sqContrato").Value
            glbSQL = glbSQL & " and TpCalculo = " & CStr(locTipoCalculo)

            ' For code 3 (the Férias entry), installments of all habilitation sequences are read
            ' together; other types are limited to the chosen sequence.
            If locTipoCalculo <> 3 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & cboSqHabilitacao.Text
            End If

            ' The mm/yyyy reference gets "01/" prepended to make the first day of that month,
            ' written as a #mm/dd/yyyy# date literal; every query in this class converts the month
            ' the same way.
            glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & mskDataRef.Text, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " order by nrParcela"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lokrecParcela) Then Exit Sub

            ' No Liquido rows means the contract has nothing to split.
            If lokrecParcela.EOF Then
                GoTo ProximoFunc
            End If

            '======================================== Acha a parcela desejada =============================================='
            '======================================== Desconta Parcelas Já Pagas ==========================================='
            lokTotal = 0
            lokPago = 0
            lokRegrava = 0

            ' Single pass over the rows in nrParcela order: row 0 holds the total, rows below the
            ' target number add up to what is already paid, and a row equal to the target marks it
            ' for update instead of insert.
            Do While Not lokrecParcela.EOF
                If lokrecParcela("nrParcela").Value = 0 Then
                    lokTotal = lokrecParcela("vlParcela").Value
                Else
                    ' A higher installment already exists for this contract, so this one is not
                    ' generated.
                    If lokrecParcela("nrParcela").Value > CShort(txtcdParcela.Text) Then
                        lokrecParcela.Close()
                        GoTo ProximoFunc
                    End If

                    If lokrecParcela("nrParcela").Value = CShort(txtcdParcela.Text) Then
                        ' The target installment already exists, so GravaParcela will UPDATE it
                        ' rather than INSERT a second row.
                        lokRegrava = CShort(TRUE)
                        ' Only an installment still flagged "N" may be overwritten; any other
                        ' inPago value leaves the contract untouched.
                        If lokrecParcela("inPago").Value <> "N" Then
                            lokrecParcela.Close()
                            GoTo ProximoFunc
                        End If
                    Else
                        ' Every lower-numbered installment counts as already paid, whatever its
                        ' inPago flag.
                        lokPago = lokPago + lokrecParcela("vlParcela").Value
                    End If
                End If

                lokrecParcela.MoveNext()
            Loop

            lokrecParcela.Close()

            ' Outstanding balance. Example: a total of 1,000.00 with installments 1 and 2 of
            ' 200.00 each gives 600.00 when generating installment 3.
            lokValor = lokTotal - lokPago

            ' A zero or negative balance means the contract is fully covered, so no row is
            ' written.
            If lokValor <= 0 Then
                lokrecParcela.Close()
                GoTo ProximoFunc
            End If

            '============================================= Grava Parcela ==================================================='

            For lokContador = 1 To UBound6(locIntervalo, 1)
                ' Value mode: the band whose lower and upper bounds contain the balance supplies a
                ' ceiling in campo3. The installment is the balance itself when it fits under
                ' campo3, otherwise campo3. Example: a balance of 600.00 in band 0.01–1,000.00
                ' writes 250.00 when campo3 is 250.00, and 600.00 when campo3 is 800.00. In either
                ' mode, if no band contains the balance, nothing is written for the contract.
                If (cboTipoParcela.ListIndex = 0) Then

                    If lokValor >= CDbl(locIntervalo(lokContador).campo1) And lokValor <= CDbl(locIntervalo(lokContador).campo2) Then
                        If lokValor <= CDbl(locIntervalo(lokContador).campo3) Then
                            lokParcela = lokValor
                            Call GravaParcela(lokrecFunc("cdMatricula").Value, lokrecFunc("sqContrato").Value, lokrecParcela("sqHabilitacao").Value, lokParcela, lokRegrava)
                            Exit For
                        Else
                            lokParcela = CDbl(locIntervalo(lokContador).campo3)
                            Call GravaParcela(lokrecFunc("cdMatricula").Value, lokrecFunc("sqContrato").Value, lokrecParcela("sqHabilitacao").Value, lokParcela, lokRegrava)
                            Exit For
                        End If
                    End If

                Else

                    ' Percentage mode: the installment is campo3 percent of the balance, so 600.00
                    ' at 40 gives 240.00.
                    If lokValor >= CDbl(locIntervalo(lokContador).campo1) And lokValor <= CDbl(locIntervalo(lokContador).campo2) Then
                        lokParcela = lokValor * CDbl(locIntervalo(lokContador).campo3) / 100
                        Call GravaParcela(lokrecFunc("cdMatricula").Value, lokrecFunc("sqContrato").Value, lokrecParcela("sqHabilitacao").Value, lokParcela, lokRegrava)
                        Exit For
                    End If

                End If
            Next

' Every skip path lands here, so the loop always advances to the next contract.
ProximoFunc:
            lokrecFunc.MoveNext()

        Loop

        ' A single commit covers every INSERT and UPDATE issued through GravaParcela in this run.
        Call supCommitTrans()

        Call supLimpaForm(Form)
        Exit Sub


Erro1:

        ' supVerificaErro's result selects the recovery: 1 retries the failing statement with
        ' Resume; 2 clears the form and restores the pointer.
        Select Case supVerificaErro(Err)

            Case 1

                Resume

            Case 2

                Call supLimpaForm(Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault

        End Select

    End Sub
    ''' <summary>
    ''' Writes one installment row for number txtcdParcela in the current month and calculation
    ''' type. A nonzero PRegrava updates vlParcela of the existing row. Otherwise a new row is
    ''' inserted with inPago "N", which lets a later GerarParcelas run overwrite it. Amounts pass
    ''' through supConverteNumeroFormatoAmericano before being concatenated, as with every numeric
    ''' literal this class writes into SQL.
    ''' </summary>
    Private Sub GravaParcela(ByVal PcdMatricula, ByVal PsqContrato, ByVal PsqHabilitacao, ByVal PValorParcela, ByVal PRegrava)

        '================================================= Grava Parcela ================================================================'

        If PRegrava Then
            glbSQL = "UPDATE Liquido Set vlParcela =" & supConverteNumeroFormatoAmericano(PValorParcela)
            glbSQL = glbSQL & " Where cdMatricula = " & PcdMatricula
            glbSQL = glbSQL & " and sqContrato = " & PsqContrato
            glbSQL = glbSQL & " and TpCalculo = " & CStr(locTipoCalculo)
            glbSQL = glbSQL & " and sqHabilitacao = " & PsqHabilitacao
            glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & mskDataRef.Text, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and nrParcela = " & txtcdParcela.Text
        Else
            glbSQL = "INSERT INTO Liquido ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "SqContrato, "
            glbSQL = glbSQL & "dtCompetencia, "
            glbSQL = glbSQL & "tpCalculo, "
            glbSQL = glbSQL & "sqHabilitacao, "
            glbSQL = glbSQL & "nrParcela, "
            glbSQL = glbSQL & "vlParcela, "
            glbSQL = glbSQL & "inPago) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & PcdMatricula
            glbSQL = glbSQL & ", " & PsqContrato
            glbSQL = glbSQL & ", #" & Format6("01/" & mskDataRef.Text, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & CStr(locTipoCalculo)
            glbSQL = glbSQL & ", " & PsqHabilitacao
            glbSQL = glbSQL & ", " & txtcdParcela.Text
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(PValorParcela)
            glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
            glbSQL = glbSQL & ")"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

    End Sub
    ''' <summary>
    ''' Appends one blank band and grows the grid to match. The new lower bound is 0.01 for the
    ''' first band, otherwise the previous upper bound + 0.01; after a band ending at 1,500.00, for
    ''' example, the new row starts at 1,500.01. The upper bound and parameter stay empty until
    ''' trgIntervalo_CellValidate stores them.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve locIntervalo(UBound6(locIntervalo, 1) + 1)
        If UBound6(locIntervalo, 1) = 1 Then
            ' Literal start for the first band, written with a comma as decimal separator.
            locIntervalo(1).campo1 = "0,01"
        Else
            locIntervalo(UBound6(locIntervalo, 1)).campo1 = Format6(CDbl(locIntervalo(UBound6(locIntervalo, 1) - 1).campo2) + 0.01, "###,###,##0.00", 0, 0)
        End If
        trgIntervalo.Rows = UBound6(locIntervalo, 1)
        trgIntervalo.Refresh(0)

    End Sub
    ''' <summary>
    ''' Loads the criterion identified by month, calculation type, habilitation and txtcdParcela.
    ''' The header's tpCriterio picks the parcel type, and each band row, ordered by cdIntervalo,
    ''' becomes one locIntervalo element. Only vlIntervalo and vlParametro are stored, so lower
    ''' bounds are rebuilt here from the previous upper bound. A missing criterion switches to
    ''' insert mode with one blank row. Afterwards the key fields stay locked until the form is
    ''' cleared, and Grava and Exclui are enabled only when no Liquido row refers to this criterion.
    ''' </summary>
    Private Sub Leitura()

        glbSQL = "Select LiquidoCriterio.tpCriterio, LiquidoCriterioIntervalo.* from LiquidoCriterio, LiquidoCriterioIntervalo "
        glbSQL = glbSQL & " where LiquidoCriterio.dtCompetencia = #" & Format6("01/" & mskDataRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and LiquidoCriterio.tpCalculo = " & CStr(locTipoCalculo)
        glbSQL = glbSQL & " and LiquidoCriterio.sqHabilitacao = " & cboSqHabilitacao.Text
        glbSQL = glbSQL & " and LiquidoCriterio.cdCriterio = " & txtcdParcela.Text
        glbSQL = glbSQL & " and LiquidoCriterio.DtCompetencia = LiquidoCriterioIntervalo.DtCompetencia"
        glbSQL = glbSQL & " and LiquidoCriterio.tpCalculo = LiquidoCriterioIntervalo.tpCalculo"
        glbSQL = glbSQL & " and LiquidoCriterio.sqHabilitacao = LiquidoCriterioIntervalo.sqHabilitacao"
        glbSQL = glbSQL & " and LiquidoCriterio.cdCriterio = LiquidoCriterioIntervalo.cdCriterio"
        glbSQL = glbSQL & " order by LiquidoCriterioIntervalo.DtCompetencia, LiquidoCriterioIntervalo.tpCalculo, LiquidoCriterioIntervalo.sqHabilitacao, LiquidoCriterioIntervalo.cdCriterio, LiquidoCriterioIntervalo.cdIntervalo"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLiquidoCriterio) = True Then

            ' Any previously loaded bands are discarded before reading.
            ReDim locIntervalo(0)
            locInclui = 0

            If Not snpLiquidoCriterio.EOF Then
                ' tpCriterio "V" selects Valor; any other value selects Percentual.
                If snpLiquidoCriterio("tpCriterio").Value = "V" Then
                    cboTipoParcela.ListIndex = 0
                Else
                    cboTipoParcela.ListIndex = 1
                End If

                Do While Not snpLiquidoCriterio.EOF
                    ReDim Preserve locIntervalo(UBound6(locIntervalo, 1) + 1)
                    If UBound6(locIntervalo, 1) = 1 Then
                        locIntervalo(UBound6(locIntervalo, 1)).campo1 = Format6(0.01, "###,###,##0.00", 0, 0)
                    Else
                        locIntervalo(UBound6(locIntervalo, 1)).campo1 = Format6(CDbl(locIntervalo(UBound6(locIntervalo, 1) - 1).campo2) + 0.01, "###,###,##0.00", 0, 0)
                    End If
                    ' Values from the database are reformatted into the grid's ###,###,##0.00 text
                    ' form.
                    locIntervalo(UBound6(locIntervalo, 1)).campo2 = Format6(snpLiquidoCriterio("VlIntervalo").Value, "###,###,##0.00", 0, 0)
                    locIntervalo(UBound6(locIntervalo, 1)).campo3 = Format6(snpLiquidoCriterio("vlParametro").Value, "###,###,##0.00", 0, 0)

                    snpLiquidoCriterio.MoveNext()
                Loop
                trgIntervalo.Rows = UBound6(locIntervalo, 1)
                supVoltaCampo(trgIntervalo)
            Else
                ' -1 here tells sbbButtonBar_Grava to INSERT the header.
                locInclui = -1
                IncluiNovaLinha()
            End If
            snpLiquidoCriterio.Close()

            trgIntervalo.Column(3).Header = cboTipoParcela.Text
            trgIntervalo.Refresh(0)

            ' Locking the key keeps the bands from being saved under a different key than the one
            ' that was loaded.
            mskDataRef.Enabled = FALSE
            cboTipoCalculo.Enabled = FALSE
            cboSqHabilitacao.Enabled = FALSE
            txtcdParcela.Enabled = FALSE

            ' If Liquido already holds rows for this criterion code, saving and deleting are
            ' switched off, so a criterion in use stays unchanged from this form.
            glbSQL = "Select * from Liquido "
            glbSQL = glbSQL & " Where TpCalculo = " & CStr(locTipoCalculo)
            glbSQL = glbSQL & " and sqHabilitacao = " & cboSqHabilitacao.Text
            glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & mskDataRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and cdCriterio = " & txtcdParcela.Text

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLiquidoCriterio) = True Then
                If Not snpLiquidoCriterio.EOF Then
                    sbbButtonBar.Buttons.Item("Grava").enabled = FALSE
                    sbbButtonBar.Buttons.Item("Exclui").enabled = FALSE
                Else
                    ' Otherwise the buttons follow the user's permissions as reported by
                    ' supPermiteGravacao and supPermiteExclusao.
                    sbbButtonBar.Buttons.Item("Grava").enabled = supPermiteGravacao(Form, FALSE, FALSE)
                    sbbButtonBar.Buttons.Item("Exclui").enabled = supPermiteExclusao(Form, FALSE, FALSE)
                End If
                snpLiquidoCriterio.Close()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns the form to key-entry state: unlocks the key fields, empties the bands, resets the
    ''' month to glbDtRef, clears the criterion code, and disables Grava and Exclui until Leitura
    ''' runs again. A calculation type or habilitation already chosen is kept, together with its
    ''' locTipoCalculo; defaults are applied only when nothing is selected.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            mskDataRef.Enabled = TRUE
            cboTipoCalculo.Enabled = TRUE
            cboSqHabilitacao.Enabled = TRUE
            txtcdParcela.Enabled = TRUE
            ReDim locIntervalo(0)
            trgIntervalo.Rows = 0
            trgIntervalo.Refresh(0)
            If cboTipoCalculo.ListIndex = -1 Then
                cboTipoCalculo.ListIndex = 0
                locTipoCalculo = 9
            End If
            If cboSqHabilitacao.ListIndex = -1 Then
                cboSqHabilitacao.ListIndex = 0
            End If

            ' No parcel type is selected; cboTipoParcela_Enter and sbbButtonBar_Grava fall back to
            ' Valor.
            cboTipoParcela.ListIndex = -1

            mskDataRef.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            txtcdParcela.Clear()

            sbbButtonBar.Buttons.Item("Grava").enabled = FALSE
            sbbButtonBar.Buttons.Item("Exclui").enabled = FALSE
            mskDataRef.Enabled = TRUE
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks HabilitacaoCalculo for month Pdata (mm/yyyy) and code PCalculo. With no rows it
    ''' returns nonzero and leaves the warning text in glbSQL, which callers pass to supSMsgBox.
    ''' With rows it refills PComboBox with every sqHabilitacao found, selects the first and returns
    ''' 0. If the query cannot be opened, it returns 0 and the combo is left as it was.
    ''' </summary>
    Private Function VerificaHabilitacao(ByVal PCalculo, ByVal Pdata, ByVal PComboBox) As Short

        VerificaHabilitacao = 0

        glbSQL = "Select * from HabilitacaoCalculo "
        glbSQL = glbSQL & " where HabilitacaoCalculo.dtCompetencia = #" & Format6("01/" & Pdata, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and HabilitacaoCalculo.tpCalculo =" & PCalculo
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) = True Then

            If snpWork.EOF Then
                VerificaHabilitacao = TRUE
                ' glbSQL doubles as the message carrier between this function and its callers.
                glbSQL = "Não há cálculo de " & cboTipoCalculo.Text & "!"
            Else
                PComboBox.Clear()
                Do While Not snpWork.EOF
                    PComboBox.AddItem(snpWork("sqHabilitacao"))
                    snpWork.MoveNext()
                Loop
                PComboBox.listindex = 0
            End If
        End If

    End Function

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
    ''' <summary>
    ''' Translates the chosen list position into locTipoCalculo, resets the habilitation list, and
    ''' validates the month against the chosen type. Codes 5, 6, 7, 2 and 3 need no habilitation
    ''' check. List index 1 (code 10) is checked only when the month is earlier than glbDtRef's
    ''' month. List index 2 (code 8) is always checked, and index 0 is never checked. A failed check
    ''' shows the message left in glbSQL.
    ''' </summary>
    Public Sub cboTipoCalculo_Leave()

        Try

            If Not supValidaCampo(cboTipoCalculo) Then Exit Sub

            Select Case cboTipoCalculo.ListIndex
                Case 0
                    locTipoCalculo = 9
                Case 1
                    locTipoCalculo = 10
                Case 2
                    locTipoCalculo = 8
                Case 3
                    locTipoCalculo = 3
                Case 4
                    locTipoCalculo = 5
                Case 5
                    locTipoCalculo = 6
                Case 6
                    locTipoCalculo = 7 '2o13°
                Case 7
                    locTipoCalculo = 2
            End Select

            ' Changing the type resets the habilitation choice to "1"; the month checks below may
            ' replace the list.
            cboSqHabilitacao.Clear()
            cboSqHabilitacao.AddItem("1", -1)
            cboSqHabilitacao.ListIndex = 0

            If mskDataRef.Text <> "" Then

                ' The month is validated as day 01 of the typed mm/yyyy.
                If Not IsDate6("01/" & mskDataRef.FormattedText) Then
                    supSMsgBox("Data inválida " & mskDataRef.Text, vbExclamation)
                    supVoltaCampo(mskDataRef)
                    Exit Sub
                End If

                ' The empty Then branch means these codes skip the habilitation lookup entirely.
                If locTipoCalculo = 5 Or locTipoCalculo = 6 Or locTipoCalculo = 7 Or locTipoCalculo = 2 Or locTipoCalculo = 3 Then
                Else
                    If cboTipoCalculo.ListIndex = 1 Then
                        ' Comparing yyyy/mm strings orders months correctly because the year comes
                        ' first and both parts are zero-padded, so a December sorts before the
                        ' following January.
                        If Format6("01/" & mskDataRef.FormattedText, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                            If VerificaHabilitacao(10, mskDataRef.FormattedText, cboSqHabilitacao) Then
                                supSMsgBox(glbSQL, vbExclamation)
                                supVoltaCampo(mskDataRef)
                            End If
                        End If
                    Else
                        If cboTipoCalculo.ListIndex <> 0 Then
                            If VerificaHabilitacao(8, mskDataRef.FormattedText, cboSqHabilitacao) Then
                                supSMsgBox(glbSQL, vbExclamation)
                                ' On failure focus goes back to the type combo here, whereas
                                ' mskDataRef_Leave sends it to the date field.
                                supVoltaCampo(cboTipoCalculo)
                            End If
                        End If
                    End If
                End If
            Else
                supSMsgBox("Informe a Data de Referência do Movimento", vbExclamation)
                supVoltaCampo(mskDataRef)
            End If

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Limpa_form leaves this combo without a selection; entering it defaults to Valor.
    ''' </summary>
    Public Sub cboTipoParcela_Enter()

        Try

            If cboTipoParcela.ListIndex = -1 Then
                cboTipoParcela.ListIndex = 0
            End If

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' When Percentual is chosen, any existing band parameter above 100 is clamped to 100.00,
    ''' matching the check in trgIntervalo_CellValidate. Empty parameters are skipped so CDbl is not
    ''' applied to them. The column 3 header is then updated to the combo text.
    ''' </summary>
    Public Sub cboTipoParcela_Leave()

        Dim lokContador As Short

        Try

            If cboTipoParcela.ListIndex = 1 Then
                For lokContador = 1 To UBound6(locIntervalo, 1)
                    If locIntervalo(lokContador).campo3 <> "" Then
                        If CDbl(locIntervalo(lokContador).campo3) > 100 Then
                            locIntervalo(lokContador).campo3 = Format6(100, "###,###,##0.00", 0, 0)
                        End If
                    End If
                Next
            End If

            trgIntervalo.Column(3).Header = cboTipoParcela.Text
            trgIntervalo.Refresh(0)

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the calendar modally just below and to the right of the date field, seeded with
    ''' glbDtRef, and copies the picked date back as mm/yyyy. Outside a desktop environment no
    ''' calendar is shown, so the field receives glbDtRef's month. The trailing Tab moves focus on,
    ''' as if the user had tabbed out.
    ''' </summary>
    Public Sub mskDataRef_ButtonClick()

        Try

            glbdtCalendario = CDate6(glbDtRef)

            If supAmbienteDesktop() Then
                ' The form's top plus the field's top and height places the calendar just under
                ' the field.
                glbTopCalendario = CObj(Form).Top + CObj(mskDataRef).Top + CObj(mskDataRef).Height
                glbLeftCalendario = CObj(Form).Left + CObj(mskDataRef).Left + CObj(mskDataRef).Width
                GPForms.frmCalendario.Show(1, Nothing)
            End If

            mskDataRef.Text = Format6(glbdtCalendario, "mm/yyyy", 0, 0)
            supVoltaCampo(mskDataRef)

            modRotinas.SendKeys("{TAB}", False)

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Prepares the global parameters of the generic lookup (connection, title, table, columns,
    ''' returned field and query) and calls supConsultaTabela, which leaves the chosen cdCriterio in
    ''' glbItemSelect. The list is restricted to criteria of the current month, calculation type and
    ''' habilitation, matching the key that Leitura then loads.
    ''' </summary>
    Public Sub txtcdParcela_ButtonClick()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Platform 1 identifies the database by name with an empty connect string; any other
            ' platform uses the ODBC connection's connect string instead.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Critério de Parcelamento do Líquido"
            glbNomeTabela = "LiquidoCriterio"
            glbCampo = "[cdCriterio] [tpCriterio]"
            glbNomeColunas = "[Critério] [Tipo]"
            glbRetorno = "cdCriterio"

            glbSQL = "Select * from LiquidoCriterio "
            glbSQL = glbSQL & " where LiquidoCriterio.dtCompetencia = #" & Format6("01/" & mskDataRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and LiquidoCriterio.tpCalculo = " & CStr(locTipoCalculo)
            glbSQL = glbSQL & " and LiquidoCriterio.sqHabilitacao = " & cboSqHabilitacao.Text
            glbSQL = glbSQL & " order by LiquidoCriterio.DtCompetencia, LiquidoCriterio.tpCalculo, LiquidoCriterio.sqHabilitacao, LiquidoCriterio.cdCriterio"

            ' Widths for the two lookup columns, Critério and Tipo.
            glbTamanhoColunas = "7 4"
            supConsultaTabela("", Nothing)
            ' An empty selection means the lookup was dismissed; focus returns to the code field
            ' without loading.
            If glbItemSelect <> "" Then
                txtcdParcela.Text = CStr(glbItemSelect)
            Else
                supVoltaCampo(txtcdParcela)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If txtcdParcela.Text = "" Then
                supVoltaCampo(txtcdParcela)
            Else
                Call Leitura()
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public WithEvents cboTipoCalculo As SUControls.ISUComboBox

    Public WithEvents cboSqHabilitacao As SUControls.ISUComboBox

    Public WithEvents mskDataRef As SUControls.ISUMask

    Public WithEvents cboTipoParcela As SUControls.ISUComboBox

    Public WithEvents trgIntervalo As SUControls.ISUGrid
    ''' <summary>
    ''' Supplies each cell's text from locIntervalo on demand: grid row N reads element N, and
    ''' columns 1–3 map to campo1–campo3.
    ''' </summary>
    Public Sub trgIntervalo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgIntervalo.Fetch

        Try

            Select Case col
                Case 1
                    Value = locIntervalo(Row).campo1
                Case 2
                    Value = locIntervalo(Row).campo2
                Case 3
                    Value = locIntervalo(Row).campo3
            End Select

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Recomputes the lower bound of the row just entered from the row above, so a change made to
    ''' the previous upper bound shows before editing.
    ''' </summary>
    Public Sub trgIntervalo_RowChange() Handles trgIntervalo.RowChange

        Try

            If trgIntervalo.RowIndex > 0 Then
                If trgIntervalo.RowIndex = 1 Then
                    locIntervalo(trgIntervalo.RowIndex).campo1 = Format6(0.01, "###,###,##0.00", 0, 0)
                Else
                    locIntervalo(trgIntervalo.RowIndex).campo1 = Format6(CDbl(locIntervalo(trgIntervalo.RowIndex - 1).campo2) + 0.01, "###,###,##0.00", 0, 0)
                End If
                trgIntervalo.Refresh(0)
            End If

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Validates and stores edits to the upper bound (column 2) and the parameter (column 3);
    ''' setting Cancel rejects the entry. Column 1 is not handled here because it is derived.
    ''' </summary>
    Public Sub trgIntervalo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgIntervalo.CellValidate

        Try

            If Not supValidaCampo(trgIntervalo) Then Exit Sub

            Select Case col

                Case 2
                    locIntervalo(Row).campo2 = Format6(Value, "###,###,##0.00", 0, 0)
                    If Value <> "" Then
                        ' The upper bound must exceed this row's own lower bound; a row starting
                        ' at 100.01 needs at least 100.02.
                        If CDbl(Value) <= CDbl(locIntervalo(Row).campo1) Then
                            supSMsgBox("O valor final deve ser maior do que o valor inicial", vbExclamation)
                            Cancel = TRUE
                            Exit Sub
                        End If
                        If Row <> 1 Then
                            ' The upper bound may not fall below the previous row's upper bound.
                            If CDbl(Value) < CDbl(locIntervalo(Row - 1).campo2) Then
                                supSMsgBox("O valor final deve ser maior que o valor anterior", vbExclamation)
                                Cancel = TRUE
                                Exit Sub
                            End If
                        End If
                        ' Checked only when a next band exists and already has an upper bound.
                        If Row < UBound6(locIntervalo, 1) Then
                            If locIntervalo(Row + 1).campo2 <> "" Then
                                ' Leaves room for the next band, whose lower bound becomes this
                                ' value + 0.01 and must stay below its own upper bound. With the
                                ' next band ending at 500.00, the largest accepted value is
                                ' 499.98, which makes the next band 499.99–500.00.
                                If CDbl(Value) > CDbl(locIntervalo(Row + 1).campo2) - 0.02 Then
                                    supSMsgBox("O valor final deve ser menor que o próximo valor", vbExclamation)
                                    Cancel = TRUE
                                    Exit Sub
                                End If
                            End If
                        End If
                        ' The lower bound is recomputed after a valid edit, in case the previous
                        ' row changed in the meantime.
                        If Row = 1 Then
                            locIntervalo(Row).campo1 = Format6(0.01, "###,###,##0.00", 0, 0)
                        Else
                            locIntervalo(Row).campo1 = Format6(CDbl(locIntervalo(Row - 1).campo2) + 0.01, "###,###,##0.00", 0, 0)
                        End If
                        trgIntervalo.Refresh(0)
                    End If

                Case 3
                    ' Percentage mode caps the parameter at 100.
                    If cboTipoParcela.ListIndex = 1 Then
                        If Value <> "" Then
                            If CDbl(Value) > 100 Then
                                supSMsgBox("O percentual não deve ser maior que 100 !", vbExclamation)
                                Cancel = TRUE
                                Exit Sub
                            End If
                        End If
                    End If
                    locIntervalo(Row).campo3 = Format6(Value, "###,###,##0.00", 0, 0)
                    trgIntervalo.Refresh(0)

            End Select

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public WithEvents txtcdParcela As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Prefills an empty date with glbDtRef's month.
    ''' </summary>
    Public Sub mskDataRef_Enter()

        Try

            If mskDataRef.Text = "" Then
                mskDataRef.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            End If

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Requires a valid mm/yyyy month and, depending on the calculation type, checks that the month
    ''' has a habilitation for the matching calculation, using the same rules as
    ''' cboTipoCalculo_Leave. Failures show a message and return focus to the date field.
    ''' </summary>
    Public Sub mskDataRef_Leave()

        Try

            If Not supValidaCampo(mskDataRef) Then Exit Sub
            If mskDataRef.Text <> "" Then
                If Not IsDate6("01/" & mskDataRef.FormattedText) Then
                    supSMsgBox("Data Inválida!", vbExclamation)
                    supVoltaCampo(mskDataRef)
                    Exit Sub
                End If
            End If

            If mskDataRef.Text <> "" Then
                If Not IsDate6("01/" & mskDataRef.FormattedText) Then
                    supSMsgBox("Data inválida " & mskDataRef.FormattedText & "!", vbExclamation)
                    supVoltaCampo(mskDataRef)
                    Exit Sub
                End If
                If locTipoCalculo = 5 Or locTipoCalculo = 6 Or locTipoCalculo = 7 Or locTipoCalculo = 2 Or locTipoCalculo = 3 Then
                Else
                    If cboTipoCalculo.ListIndex = 1 Then
                        If Format6("01/" & mskDataRef.FormattedText, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                            If VerificaHabilitacao(10, mskDataRef.FormattedText, cboSqHabilitacao) Then
                                supSMsgBox(glbSQL, vbExclamation)
                                supVoltaCampo(mskDataRef)
                            End If
                        End If
                    Else
                        If cboTipoCalculo.ListIndex <> 0 Then
                            If VerificaHabilitacao(8, mskDataRef.FormattedText, cboSqHabilitacao) Then
                                supSMsgBox(glbSQL, vbExclamation)
                                supVoltaCampo(mskDataRef)
                            End If
                        End If
                    End If
                End If
            Else
                supSMsgBox("Informe a Data de Referência do Movimento!", vbExclamation)
                supVoltaCampo(mskDataRef)
            End If

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' After confirmation and an authorisation check, deletes the header and then all its bands for
    ''' the loaded key inside one transaction; a failure of either delete rolls back. The form is
    ''' cleared on every path that does not raise an error, including after a rollback.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo Erro1

        ' Any answer other than Yes cancels the deletion.
        If supFMsgBox("Será excluído o critério e seus intervalos, confirma ?", vbYesNo + vbQuestion, 0) <> vbYes Then
            Exit Sub
        End If

        On Error GoTo Erro1

        ' Authorisation is checked after confirmation and before any transaction is opened.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

        Call supBeginTrans()

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbSQL = "Delete from LiquidoCriterio"
        glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskDataRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and LiquidoCriterio.tpCalculo = " & CStr(locTipoCalculo)
        glbSQL = glbSQL & " and LiquidoCriterio.sqHabilitacao = " & cboSqHabilitacao.Text
        glbSQL = glbSQL & " and LiquidoCriterio.cdCriterio = " & txtcdParcela.Text

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            GoTo Limpa
        End If

        glbSQL = "Delete from LiquidoCriterioIntervalo"
        glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskDataRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and LiquidoCriterioIntervalo.tpCalculo = " & CStr(locTipoCalculo)
        glbSQL = glbSQL & " and LiquidoCriterioIntervalo.sqHabilitacao = " & cboSqHabilitacao.Text
        glbSQL = glbSQL & " and LiquidoCriterioIntervalo.cdCriterio = " & txtcdParcela.Text
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            GoTo Limpa
        End If

        ' The log line records the operation and the month before the commit.
        supLogAtualizacao(sbbButtonBar.Menu, "EXC LiquidoCriterio-dtCompetencia:" & mskDataRef.Text)
        Call supCommitTrans()

Limpa:
        Call supLimpaForm(Form)

        Exit Sub

Erro1:

        Select Case supVerificaErro(Err)

            Case 1

                Resume

            Case 2

                Call supLimpaForm(Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault

        End Select

    End Sub
    ''' <summary>
    ''' Saves the loaded key: inserts or updates the header depending on locInclui, deletes all
    ''' stored bands, and reinserts them from locIntervalo numbered by position. All statements
    ''' share one transaction; any failed statement rolls back and clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim locFechado As Short
        Dim lokContador As Short

        ' Falls back to Valor when no parcel type was picked, so tpCriterio is never taken from an
        ' empty text.
        If cboTipoParcela.ListIndex = -1 Then
            cboTipoParcela.ListIndex = 0
        End If

        If CalculoFechado("01/" & mskDataRef.Text, locTipoCalculo) Then
            locFechado = TRUE
        Else
            locFechado = FALSE
        End If

        If txtcdParcela.Text = "" Or txtcdParcela.Text = "0" Then
            supSMsgBox("Informe a Parcela!", vbExclamation)
            supVoltaCampo(txtcdParcela)
            Exit Sub
        End If
        ' A lone row with an empty upper bound means no band was entered.
        If trgIntervalo.Rows = 1 And trgIntervalo.ColumnText(2) = "" Then
            supSMsgBox("Faixas devem ser Informadas!", vbExclamation)
            supVoltaCampo(trgIntervalo)
            Exit Sub
        End If

        On Error GoTo Erro1

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        Call supBeginTrans()

        If locInclui = CShort(TRUE) Then
            glbSQL = "INSERT INTO LiquidoCriterio (dtCompetencia,tpCalculo,sqHabilitacao,cdCriterio,tpCriterio) Values ("
            glbSQL = glbSQL & "#" & Format6("01/" & mskDataRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#,"
            glbSQL = glbSQL & CStr(locTipoCalculo) & ","
            glbSQL = glbSQL & cboSqHabilitacao.Text & ","
            glbSQL = glbSQL & txtcdParcela.Text & ","
            ' tpCriterio stores the first letter of the combo text, "V" for Valor or "P" for
            ' Percentual, which are the letters Leitura and the report test.
            glbSQL = glbSQL & """" & supDuplicaAspas(Mid(cboTipoParcela.Text, 1, 1)) & """"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "UPDATE LiquidoCriterio Set "
            glbSQL = glbSQL & " tpCriterio = " & """" & supDuplicaAspas(Mid(cboTipoParcela.Text, 1, 1)) & """"
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskDataRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and LiquidoCriterio.tpCalculo = " & CStr(locTipoCalculo)
            glbSQL = glbSQL & " and LiquidoCriterio.sqHabilitacao = " & cboSqHabilitacao.Text
            glbSQL = glbSQL & " and LiquidoCriterio.cdCriterio = " & txtcdParcela.Text
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            GoTo Limpa
        End If

        ' Bands are replaced wholesale, so removed or renumbered rows leave no old records behind.
        glbSQL = "Delete from LiquidoCriterioIntervalo "
        glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskDataRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and LiquidoCriterioIntervalo.tpCalculo = " & CStr(locTipoCalculo)
        glbSQL = glbSQL & " and LiquidoCriterioIntervalo.sqHabilitacao = " & cboSqHabilitacao.Text
        glbSQL = glbSQL & " and LiquidoCriterioIntervalo.cdCriterio = " & txtcdParcela.Text
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            GoTo Limpa
        End If

        For lokContador = 1 To UBound6(locIntervalo, 1)
            ' Saving stops at the first band without an upper bound; bands after it are not
            ' written.
            If locIntervalo(lokContador).campo2 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO LiquidoCriterioIntervalo (dtCompetencia,tpCalculo,sqHabilitacao,cdCriterio,cdIntervalo,vlIntervalo,vlParametro) Values ("
            glbSQL = glbSQL & "#" & Format6("01/" & mskDataRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#,"
            glbSQL = glbSQL & CStr(locTipoCalculo) & ","
            glbSQL = glbSQL & cboSqHabilitacao.Text & ","
            glbSQL = glbSQL & txtcdParcela.Text & ","
            ' cdIntervalo is the array position, so Leitura's cdIntervalo ordering reproduces the
            ' grid order.
            glbSQL = glbSQL & CStr(lokContador) & ","
            ' Only the upper bound and parameter are stored; lower bounds are rebuilt when the
            ' criterion is loaded.
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(locIntervalo(lokContador).campo2)) & ","
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(locIntervalo(lokContador).campo3)) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo Limpa
            End If
        Next

        ' INC marks a new criterion and ALT a change.
        supLogAtualizacao(sbbButtonBar.Menu, If(locInclui = CShort(TRUE), "INC", "ALT") & " LiquidoCriterio" & " - DtCompetência: " & mskDataRef.Text)
        Call supCommitTrans()

Limpa:
        Call supLimpaForm(Form)

        Exit Sub

Erro1:

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select

    End Sub
    ''' <summary>
    ''' Prints the saved criterion, not the grid's unsaved edits: a header with the key fields and
    ''' parcel type, a column title line, then one line per band ordered by cdIntervalo. Lower
    ''' bounds are rebuilt the same way as on screen, 0.01 for the first band and the previous
    ''' VlIntervalo + 0.01 after that, so bands ending at 1,000.00 and 3,000.00 print as
    ''' 0.01–1,000.00 and 1,000.01–3,000.00.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        '==================================================== Imprime a Ocorrência ================================================='

        Dim locLinha As String = ""
        Dim locProximoIntervalo As Decimal

        Try

            If txtcdParcela.Text = "" Or txtcdParcela.Text = "0" Then
                supSMsgBox("Informe a Parcela!", vbExclamation)
                supVoltaCampo(txtcdParcela)
                Exit Sub
            End If

            glbSQL = "select LiquidoCriterio.tpCriterio, LiquidoCriterioIntervalo.* from LiquidoCriterio, LiquidoCriterioIntervalo "
            glbSQL = glbSQL & " where LiquidoCriterio.dtCompetencia = #" & Format6("01/" & mskDataRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and LiquidoCriterio.tpCalculo = " & CStr(locTipoCalculo)
            glbSQL = glbSQL & " and LiquidoCriterio.sqHabilitacao = " & cboSqHabilitacao.Text
            glbSQL = glbSQL & " and LiquidoCriterio.cdCriterio = " & txtcdParcela.Text
            glbSQL = glbSQL & " and LiquidoCriterio.DtCompetencia = LiquidoCriterioIntervalo.DtCompetencia"
            glbSQL = glbSQL & " and LiquidoCriterio.tpCalculo = LiquidoCriterioIntervalo.tpCalculo"
            glbSQL = glbSQL & " and LiquidoCriterio.sqHabilitacao = LiquidoCriterioIntervalo.sqHabilitacao"
            glbSQL = glbSQL & " and LiquidoCriterio.cdCriterio = LiquidoCriterioIntervalo.cdCriterio"
            glbSQL = glbSQL & " order by LiquidoCriterioIntervalo.DtCompetencia, LiquidoCriterioIntervalo.tpCalculo, LiquidoCriterioIntervalo.sqHabilitacao, LiquidoCriterioIntervalo.cdCriterio, LiquidoCriterioIntervalo.cdIntervalo"

            ' Nothing is printed if the query cannot be opened.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLiquidoCriterio) Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The report starts only when supInicializaRelatorio succeeds; the company name and
            ' reference month go in the <@…@> title string.
            If supInicializaRelatorio(176, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                If Not snpLiquidoCriterio.EOF Then
                    ' Printing is skipped if the report was cancelled at start-up, but
                    ' supFinalizaRelatorio is still called.
                    If glbRelatorioCancelado = FALSE Then

                        '------------------------------------------------------------------------------------------------------------------
                        locLinha = "Data de Competência: " & Format6(snpLiquidoCriterio("DtCompetencia").Value, "mm/yyyy", 0, 0)
                        supImprimeLinha(locLinha, "")
                        '------------------------------------------------------------------------------------------------------------------
                        locLinha = "Tipo de Cálculo: " & cboTipoCalculo.Text
                        supImprimeLinha(locLinha, "")
                        '------------------------------------------------------------------------------------------------------------------
                        locLinha = "Sequência de Habilitação: " & cboSqHabilitacao.Text
                        supImprimeLinha(locLinha, "")
                        '------------------------------------------------------------------------------------------------------------------
                        locLinha = "Parcela: " & txtcdParcela.Text
                        supImprimeLinha(locLinha, "")
                        '------------------------------------------------------------------------------------------------------------------
                        If snpLiquidoCriterio("tpCriterio").Value = "P" Then
                            locLinha = "Tipo de Parcela: Percentual"
                            supImprimeLinha(locLinha, "")
                        Else
                            locLinha = "Tipo de Parcela: Valor"
                            supImprimeLinha(locLinha, "")
                        End If
                        '------------------------------------------------------------------------------------------------------------------
                        locLinha = ""
                        supImprimeLinha(locLinha, "")
                        '------------------------------------------------------------------------------------------------------------------
                        locLinha = Space(96)
                        supMontaLinha(locLinha, "Valor Inicial", 18, "E", 21)
                        supMontaLinha(locLinha, "Valor Final", 16, "E", 42)
                        If snpLiquidoCriterio("tpCriterio").Value = "P" Then
                            supMontaLinha(locLinha, "Percentual", 10, "E", 68)
                        Else
                            supMontaLinha(locLinha, "     Valor", 10, "E", 68)
                        End If
                        supImprimeLinha(locLinha, "")
                        '------------------------------------------------------------------------------------------------------------------
                        locProximoIntervalo = 0.01D
                        locLinha = Space(96)
                        supMontaLinha(locLinha, Format6(locProximoIntervalo, "###,###,##0.00", 0, 0), 18, "D", 16)
                        supMontaLinha(locLinha, Format6(snpLiquidoCriterio("VlIntervalo").Value, "###,###,##0.00", 0, 0), 16, "D", 37)
                        If snpLiquidoCriterio("tpCriterio").Value = "P" Then
                            ' In percentage mode the escaped format character appends a literal %
                            ' sign.
                            supMontaLinha(locLinha, Format6(snpLiquidoCriterio("vlParametro").Value, "##0.00\%", 0, 0), 22, "D", 56)
                        Else
                            supMontaLinha(locLinha, Format6(snpLiquidoCriterio("vlParametro").Value, "###,###,##0.00", 0, 0), 22, "D", 56)
                        End If
                        supImprimeLinha(locLinha, "")
                        '------------------------------------------------------------------------------------------------------------------
                        locProximoIntervalo = snpLiquidoCriterio("VlIntervalo").Value + 0.01
                        snpLiquidoCriterio.MoveNext()
                        Do While Not snpLiquidoCriterio.EOF
                            locLinha = Space(96)
                            supMontaLinha(locLinha, Format6(locProximoIntervalo, "###,###,##0.00", 0, 0), 18, "D", 16)
                            supMontaLinha(locLinha, Format6(snpLiquidoCriterio("VlIntervalo").Value, "###,###,##0.00", 0, 0), 16, "D", 37)
                            If snpLiquidoCriterio("tpCriterio").Value = "P" Then
                                supMontaLinha(locLinha, Format6(snpLiquidoCriterio("vlParametro").Value, "##0.00\%", 0, 0), 22, "D", 56)
                            Else
                                supMontaLinha(locLinha, Format6(snpLiquidoCriterio("vlParametro").Value, "###,###,##0.00", 0, 0), 22, "D", 56)
                            End If
                            supImprimeLinha(locLinha, "")
                            '------------------------------------------------------------------------------------------------------------------
                            locProximoIntervalo = snpLiquidoCriterio("VlIntervalo").Value + 0.01
                            snpLiquidoCriterio.MoveNext()
                        Loop
                    End If
                End If
                supFinalizaRelatorio(Nothing)
            End If
            snpLiquidoCriterio.Close()

            Screen6.MousePointer = MousePointerConstants.vbDefault
            ' Focus returns to the date only while the key is still unlocked, that is, before
            ' Leitura has run.
            If mskDataRef.Enabled = TRUE Then
                supVoltaCampo(mskDataRef)
            End If

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Toolbar Clear: empties the bands and disables the buttons before delegating to Limpa_form,
    ''' then puts focus on the date so a new key can be entered.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            ReDim locIntervalo(0)
            trgIntervalo.Rows = 0
            trgIntervalo.Refresh(0)

            sbbButtonBar.Buttons.Item("Grava").enabled = FALSE
            sbbButtonBar.Buttons.Item("Exclui").enabled = FALSE
            Call Limpa_form()
            supVoltaCampo(mskDataRef)

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 1 is derived, so the cursor is pushed to column 2 before the generic supTGCellChange
    ''' handling.
    ''' </summary>
    Public Sub trgIntervalo_CellChange()

        Try

            If trgIntervalo.ColumnIndex = 1 Then trgIntervalo.ColumnIndex = 2

            supTGCellChange(trgIntervalo)

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Clicking a lower-bound cell moves the cursor to its upper bound instead.
    ''' </summary>
    Public Sub trgIntervalo_Click()

        Dim locCol As Integer

        Try
            locCol = trgIntervalo.ColumnIndex
            If locCol = 1 Then trgIntervalo.ColumnIndex = 2
        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' On reaching column 3 of any band except the last, rewrites the next band's lower bound from
    ''' this band's upper bound, so the chain follows an edit at once instead of on the next
    ''' RowChange. The IsNumeric6 check skips rows whose lower bound is not a number.
    ''' </summary>
    Public Sub trgIntervalo_ColumnChange()

        Dim lokRowIndex

        Try

            lokRowIndex = trgIntervalo.RowIndex

            If trgIntervalo.ColumnIndex = 3 AndAlso lokRowIndex < UBound6(locIntervalo, 1) Then
                If lokRowIndex > 0 And IsNumeric6(locIntervalo(lokRowIndex).campo1) Then
                    If locIntervalo(lokRowIndex).campo2 <> "" Then
                        locIntervalo(lokRowIndex + 1).campo1 = Format6(CDbl(locIntervalo(lokRowIndex).campo2) + 0.01, "###,###,##0.00", 0, 0)
                    End If
                    trgIntervalo.Refresh(0)
                End If
            End If

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub trgIntervalo_Enter()

        Try

            supTGGotFocus(trgIntervalo)

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Any insert request appends at the end and ignores Row, which keeps the bands in ascending
    ''' order.
    ''' </summary>
    Public Sub trgIntervalo_RowInsert(ByVal Row As Integer)

        Try

            Call IncluiNovaLinha()

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' Deletion is allowed only while the Exclui button is enabled, which Leitura allows only for
    ''' criteria not yet used in Liquido and only when the user has permission.
    ''' </summary>
    Public Sub trgIntervalo_RowDelete(ByVal Row As Integer)

        Try

            If Not sbbButtonBar.Buttons.Item("Exclui").enabled Then
                Exit Sub
            End If

            Call excluilinha()

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Proposes the next criterion code when the field is empty. It moves to the last row of the
    ''' query ordered by cdCriterio and adds 1 to the code there, or uses 1 when no criterion exists
    ''' or the query fails. Example: existing codes 1, 2 and 5 propose 6.
    ''' </summary>
    Public Sub txtcdParcela_Enter()

        Dim rec As VBLibrary.DAORecordset

        Try

            If txtcdParcela.Text = "" Then
                glbSQL = "Select * from LiquidoCriterio "
                glbSQL = glbSQL & " where LiquidoCriterio.dtCompetencia = #" & Format6("01/" & mskDataRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and LiquidoCriterio.tpCalculo = " & CStr(locTipoCalculo)
                glbSQL = glbSQL & " and LiquidoCriterio.sqHabilitacao = " & cboSqHabilitacao.Text
                glbSQL = glbSQL & " order by LiquidoCriterio.DtCompetencia, LiquidoCriterio.tpCalculo, LiquidoCriterio.sqHabilitacao, LiquidoCriterio.cdCriterio"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rec) Then
                    txtcdParcela.Text = "1"
                    Exit Sub
                End If
                If rec.EOF Then
                    txtcdParcela.Text = "1"
                Else
                    rec.MoveLast(0)
                    txtcdParcela.Text = CStr(rec("cdCriterio").Value + 1)
                End If
                rec.Close()
            End If

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Rejects an empty or zero code, normalises it with the "0" format (a typed "03" becomes "3"),
    ''' and loads the criterion through Leitura.
    ''' </summary>
    Public Sub txtcdParcela_Leave()

        Try

            If Not supValidaCampo(txtcdParcela) Then Exit Sub

            If txtcdParcela.Text = "" Or txtcdParcela.Text = "0" Then
                supSMsgBox("Informe o critério!", vbExclamation)
                supVoltaCampo(txtcdParcela)
                Exit Sub
            End If

            txtcdParcela.Text = Format6(txtcdParcela.Text, "0", 0, 0)

            Call Leitura()

        Catch Exc As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
