' Validates the screen's formatting code, the payment date range and the file payment date, and
' loads the values the later file generation uses. Leaving the formatting code fills the header
' and trailer combos and sets locNmArquivo, locnmDir, locNrBytesRegistro and locVerbas. The
' payment date handlers query Liquido for the competence in mskdtMovimento and the calculation
' type in locTpCalculo, so those must be set first. Most handlers build SQL in the shared glbSQL
' and enable or disable the blocked-credit frame from HistoricocreditoBloqueado. Each handler
' wraps its work in Try and passes failures to supTrataErro.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraLiquidos

    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Checks the typed code in two queries, first Formatacao for the header row and then
    ''' FormatacaoArquivo for its field rows, and returns focus to the field if either is empty.
    ''' snpFormatacao is not declared in this method, and it is reused later for a third query, so
    ''' values from the header row must be read before that reuse.
    ''' </summary>
    Public Sub mskCdFormatacao_Leave()
        Try


            ' Holds only the FormatacaoArquivo rows used to fill the header and trailer combos,
            ' and is closed right after the loop.
            Dim snpFormatacaoDet As VBLibrary.DAORecordset

            '*************************************************
            'Verifica se o Campo Pode Ser Validado.
            '*************************************************
            If Not supValidaCampo(Me.mskCdFormatacao) Then Exit Sub

            '*************************************************
            'Verifica se o Campo foi Preenchido.
            '*************************************************
            If Not supCampoPreenchido(Me.mskCdFormatacao) Then Exit Sub


            '*************************************************
            'Verifica se o Campo Digitado Existe Nas Tabelas.
            '*************************************************
            glbSQL = "Select * from Formatacao where "
            ' Val reads leading digits only, so "12a" becomes 12 and text with no leading digits
            ' becomes 0. The query then matches on that number.
            glbSQL = glbSQL & " CdFormatacao = " & Val(Me.mskCdFormatacao.Text)
            glbSQL = glbSQL & " and CdTipoFormatacao = " & glbTipoFormatacao
            ' When the recordset cannot be created, the method leaves with no message from this
            ' code and the field keeps its text.
            If Not supCreateRecordset(
               glbSQL,
               0,
               glbDataBaseEmpresa,
               glbDatabaseEmpresaODBC,
               TipoRecordset.dbOpenSnapshot,
               glbPlataforma,
               snpFormatacao
            ) Then Exit Sub

            '*************************************************
            'Testa se Há Algum Registro.
            '*************************************************
            If snpFormatacao.EOF Then
                ' 16 gives the critical-icon message style. The detail check below uses
                ' vbExclamation instead.
                Call supSMsgBox("Código de Formatação Inexistente.", 16)
                ' The recordset is closed before focus is sent back, so a failed check leaves no
                ' open snapshot.
                snpFormatacao.Close()

                Call supVoltaCampo(Me.mskCdFormatacao)
                Exit Sub
            End If

            '*************************************************
            'Verifica se o Campo Digitado Existe Nas Tabelas.
            '*************************************************
            glbSQL = "Select * from FormatacaoArquivo where "
            glbSQL = glbSQL & " CdFormatacao = " & Val(Me.mskCdFormatacao.Text)
            glbSQL = glbSQL & " and CdTipoFormatacao = " & glbTipoFormatacao
            If Not supCreateRecordset(
               glbSQL,
               0,
               glbDataBaseEmpresa,
               glbDatabaseEmpresaODBC,
               TipoRecordset.dbOpenSnapshot,
               glbPlataforma,
               snpFormatacaoDet
            ) Then Exit Sub

            '*************************************************
            'Testa se Há Algum Registro.
            '*************************************************
            If snpFormatacaoDet.EOF Then
                Call supSMsgBox("Código de Formatação Inexistente", vbExclamation)
                snpFormatacaoDet.Close()

                Call supVoltaCampo(Me.mskCdFormatacao)
                Exit Sub
            End If
            ' Each field description goes into both combos, so header and trailer offer the same
            ' choices in row order.
            Do While Not snpFormatacaoDet.EOF
                Me.cbotpRegHeader.AddItem(snpFormatacaoDet("dsCampo").Value, -1)
                Me.cbotpRegTrailer.AddItem(snpFormatacaoDet("dsCampo").Value, -1)
                snpFormatacaoDet.MoveNext()
            Loop
            snpFormatacaoDet.Close()

            'Preenche as descrições da tela.
            Me.mskCdFormatacao.Description = snpFormatacao("dsFormatacao").Value


            'a variável  me.txtNmArquivo.text só é preenchida se tiver deixado em brancou campo nome de arquivo
            ' o objetivo é não sobrescrever o nome de arquivo já informado

            If Trim(Me.txtNmArquivo.Text) = "" Then Me.txtNmArquivo.Text = snpFormatacao("dsArquivo").Value

            ' Set to a single space, not empty, before the search. If the name contains no
            ' backslash, it stays a space.
            locNmArquivo = " "

            ' Scans from the end toward the start. InStr(i, ...) finds a backslash at or after i,
            ' so the first hit is at the last backslash. For "C:\dados\arq.txt" (16 characters),
            ' the hit is at 9, locnmDir becomes "C:\dados\" and locNmArquivo becomes "arq.txt".
            For i = VB6Methods.Len6(Me.txtNmArquivo.Text) To 1 Step -1
                If InStr(i, Me.txtNmArquivo.Text, "\", CompareMethod.Text) > 0 Then
                    locnmDir = Mid(Me.txtNmArquivo.Text, 1, InStr(i, Me.txtNmArquivo.Text, "\", CompareMethod.Text))
                    locNmArquivo = Mid(Me.txtNmArquivo.Text, VB6Methods.Len6(locnmDir) + 1, VB6Methods.Len6(Me.txtNmArquivo.Text))
                    Exit For
                End If
            Next
            ' Applies when the path ends in a backslash. Then Mid starts past the end and returns
            ' "", so locNmArquivo takes the whole text.
            If locNmArquivo = "" Then locNmArquivo = Me.txtNmArquivo.Text

            ' Read before Close because snpFormatacao is reopened on FormatacaoArquivo just below.
            locNrBytesRegistro = snpFormatacao("nrTamanhoRegistro").Value
            snpFormatacao.Close()

            '%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%
            '% Primeiro Analisa Se Tem Data Liquido Ligada No Formato Físico
            '% Vai Montar a Tabela De Verba Para Pegar Pelo cdverba
            '%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%
            glbSQL = "Select * from FormatacaoArquivo where "
            glbSQL = glbSQL & " CdFormatacao = " & Val(Me.mskCdFormatacao.Text)
            glbSQL = glbSQL & " and CdTipoFormatacao = " & glbTipoFormatacao
            If Not supCreateRecordset(
               glbSQL,
               0,
               glbDataBaseEmpresa,
               glbDatabaseEmpresaODBC,
               TipoRecordset.dbOpenSnapshot,
               glbPlataforma,
               snpFormatacao
            ) Then Exit Sub

            ' Resets locVerbas to a single element at index 0, which stays unused. Real entries
            ' start at index 1, matching the search loop from 1 to UBound.
            VB6ArrayMethods.Redim6(locVerbas, 0, 0)

            Do While Not snpFormatacao.EOF
                Dim indVerba As Short
                ' Only the listed cdCampo values add their vlConteudo to locVerbas. Rows with any
                ' other code are skipped.
                Select Case snpFormatacao("cdCampo").Value
                    '---------------------------------------------------------------
                    '   CAMPO COM As DATAS DE PAGAMENTO CONTANDO NO ARQUIVO (VERBAS)
                    '---------------------------------------------------------------
                    Case 118, 120, 121, 122, 123, 124, 127

                        'Para não trazer repetido, porque foi em loop é usado variável de controle  =====
                        glbParametro = False
                        ' Linear search for a duplicate. On the first match the array's upper
                        ' bound is 0, so the loop body does not run and the value is always added.
                        For indVerba = 1 To VB6ArrayMethods.UBound6(locVerbas, 1)
                            If locVerbas(indVerba).cdverba = snpFormatacao("vlConteudo").Value Then
                                glbParametro = True
                                Exit For
                            End If
                        Next
                        ' glbParametro is a shared global used here as a found flag, so its
                        ' earlier value is overwritten. For vlConteudo values 5, 7, 5, the list
                        ' ends as locVerbas(1)=5 and locVerbas(2)=7.
                        If Not CBool(glbParametro) Then
                            ' Grows the array by one while keeping its contents, and the new last
                            ' slot receives the code.
                            VB6ArrayMethods.RedimPreserve6(locVerbas, 0, VB6ArrayMethods.UBound6(locVerbas, 1) + 1)
                            locVerbas(VB6ArrayMethods.UBound6(locVerbas, 1)).cdverba = snpFormatacao("vlConteudo").Value
                        End If

                End Select
                snpFormatacao.MoveNext()
            Loop
            snpFormatacao.Close()

            '*************************************************
            'Verifica Creditos Bloquedos
            '*************************************************
            Me.fraCreditoBloqueado.Enabled = False
            Me.lblSelecao.Enabled = Me.fraCreditoBloqueado.Enabled
            Me.chkIgnoraBloqueado.Enabled = Me.fraCreditoBloqueado.Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "

            ' No recordset argument is passed, and the result is then read from glbSnapShot.
            If Not supCreateRecordset(
                    glbSQL,
                    0,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenSnapshot,
                    glbPlataforma
                ) Then Exit Sub
            If Not glbSnapShot.EOF Then
                Me.fraCreditoBloqueado.Enabled = True
                Me.chkIgnoraBloqueado.Enabled = Me.fraCreditoBloqueado.Enabled
                Me.lblSelecao.Enabled = Me.fraCreditoBloqueado.Enabled
            End If
            glbSnapShot.Close()

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the end date of the payment range and copies it into mskdtPagamentoArquivo.
    ''' Finding no calculation for the range only warns, so the date is still accepted.
    ''' </summary>
    Public Sub mskDataPagamentoAte_Leave()
        Try
            '*************************************************
            'Pega do mouseDown se pressionou botão de data liquido.
            '*************************************************
            If Form.ActiveControl6 Is Me.cmdDataLiquidoDE Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdDataLiquidoAte Then Exit Sub
            If Form.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub


            '*************************************************
            'Verifica se o Campo Pode Ser Validado.
            '*************************************************
            If Not supValidaCampo(Me.mskDataPagamentoAte) Then Exit Sub

            '*************************************************
            'Verifica se o Campo Foi Preenchido.
            '*************************************************
            If Not supCampoPreenchido(Me.mskDataPagamentoAte) Then Exit Sub

            '*************************************************
            'Data Tem Que Ser Válida.
            '*************************************************
            If Me.mskDataPagamentoAte.Text = "" Then
                Call supSMsgBox("Data Inválida.", 16)
                Call supVoltaCampo(Me.mskDataPagamentoAte)
                Exit Sub
            End If
            ' IsDate6 rejects mask text that is only partly filled. The empty check above handles
            ' a blank field separately.
            If Not VB6Methods.IsDate6(Me.mskDataPagamentoAte.Text) Then
                Call supSMsgBox("Data Inválida.", 16)
                Call supVoltaCampo(Me.mskDataPagamentoAte)
                Exit Sub
            End If

            'Valida Entre Datas
            If VB6Methods.CDate6(Me.mskDataPagamentoAte.Text) < VB6Methods.CDate6(Me.mskDataPagamentoDe.Text) Then
                Call supSMsgBox("Data (Até) < que Data (De).", 16)
                Call supVoltaCampo(Me.mskDataPagamentoAte)
                Exit Sub
            End If

            'Valida se tem cálculo nessa data
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            ' "01/" is put in front of the month text of mskdtMovimento, and the result is
            ' reformatted to mm/dd/yyyy inside # delimiters as a date literal. The competence is
            ' therefore always the first day of the month.
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01" & "/" & Me.mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            ' For calculation types 8, 9 and 10 the query also filters by the sequence chosen in
            ' cboSqCalculo. For type 9, SqCalculoCarregarTabela leaves only "1" in that combo.
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"
            ' The return value is not checked, and the result is read from glbSnapShot below.
            Call supCreateRecordset(
                glbSQL,
                0,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenSnapshot,
                glbPlataforma
                )

            If glbSnapShot.EOF Then
                Call supSMsgBox("Não existe Cálculo gerado nessa Data de Referência e Tipo de Cáculo.", vbExclamation)
            End If
            ' The end date overwrites any value that leaving the start date put in
            ' mskdtPagamentoArquivo.
            Me.mskdtPagamentoArquivo.Text = Me.mskDataPagamentoAte.Text


        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Pre-fills the start date when the field holds no valid date. A single distinct payment date
    ''' in Liquido is used directly. Several dates open the picker through cmdDataLiquidoDe_Click.
    ''' With no match, it falls back to glbDtRef moved off weekends.
    ''' </summary>
    Public Sub mskDataPagamentoDe_Enter()
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Valida se tem cálculo nessa data
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01" & "/" & Me.mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"

            ' The pointer goes back to the default before the query runs, so the hourglass shows
            ' only while the SQL is built.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If Not supCreateRecordset(
                glbSQL,
                0,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenSnapshot,
                glbPlataforma,
                snpWork
                ) Then Exit Sub

            If Not VB6Methods.IsDate6(Me.mskDataPagamentoDe.Text) Then
                If Not snpWork.EOF Then
                    ' Exactly one distinct dtPagamento is filled in as dd/mm/yyyy with no prompt.
                    If snpWork.RecordCount = 1 Then
                        Me.mskDataPagamentoDe.Text = VB6Methods.Format6(snpWork("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
                    Else
                        snpWork.Close()
                        ' DoEvents lets the picker's result reach the field before the date is
                        ' checked below.
                        Call cmdDataLiquidoDe_Click()
                        Call VB6Methods.DoEvents6()
                        ' The jump skips the Close below because snpWork is already closed.
                        GoTo VerificaData
                    End If
                End If
            End If
            snpWork.Close()

VerificaData:
            ' Runs whenever the field still lacks a valid date, including when the query found no
            ' rows or the picker returned none.
            If Not VB6Methods.IsDate6(Me.mskDataPagamentoDe.Text) Then
                'Coloca a data de referência para o usuário
                Me.mskDataPagamentoDe.Text = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)

                ' Keeps adding one day until the text parses as a date.
                Do While Not VB6Methods.IsDate6(Me.mskDataPagamentoDe.Text)
                    'Incrimenta para sempre ficar o dia liquido= dia agenda + 1
                    Me.mskDataPagamentoDe.Text = VB6VariantMethods.DateAdd6("d", 1, Me.mskDataPagamentoDe.Text)
                Loop

                'Trata Sábado e Domingo para a data básica de pagto.

                'Se for Sábado coloca segunda-feira
                If VB6Support.Weekday6(CDate(Me.mskDataPagamentoDe.Text), vbSunday) = vbSaturday Then
                    ' Saturday plus 2 and Sunday plus 1 both land on Monday. For example, a
                    ' glbDtRef on a Saturday shows the following Monday.
                    Me.mskDataPagamentoDe.Text = VB6VariantMethods.DateAdd6("d", 2, Me.mskDataPagamentoDe.Text)

                    'Se for domingo coloca Segunda
                ElseIf VB6Support.Weekday6(CDate(Me.mskDataPagamentoDe.Text), vbSunday) = vbSunday Then
                    Me.mskDataPagamentoDe.Text = VB6VariantMethods.DateAdd6("d", 1, Me.mskDataPagamentoDe.Text)
                End If
            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the start date. The range check against the end date runs only once the end field
    ''' holds a valid date, so the start can be entered first. It then resets the blocked-credit
    ''' controls and copies the start date into mskdtPagamentoArquivo.
    ''' </summary>
    Public Sub mskDataPagamentoDe_Leave()
        Try
            '*************************************************
            'Pega do mouseDown se pressionou botão de data liquido.
            '*************************************************
            If Form.ActiveControl6 Is Me.cmdDataLiquidoDE Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdDataLiquidoAte Then Exit Sub
            If Form.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub


            '*************************************************
            'Verifica se o Campo Pode Ser Validado.
            '*************************************************
            If Not supValidaCampo(Me.mskDataPagamentoDe) Then Exit Sub

            '*************************************************
            'Verifica se o Campo Foi Preenchido.
            '*************************************************
            If Not supCampoPreenchido(Me.mskDataPagamentoDe) Then Exit Sub

            '*************************************************
            'Data Tem Que Ser Válida.
            '*************************************************
            If Me.mskDataPagamentoDe.Text = "" Then
                Call supSMsgBox("Data Inválida.", 16)
                Call supVoltaCampo(Me.mskDataPagamentoDe)
                Exit Sub
            End If
            If Not VB6Methods.IsDate6(Me.mskDataPagamentoDe.Text) Then
                Call supSMsgBox("Data Inválida.", 16)
                Call supVoltaCampo(Me.mskDataPagamentoDe)
                Exit Sub
            End If

            'Valida Entre Datas
            If VB6Methods.IsDate6(Me.mskDataPagamentoAte.Text) Then
                ' A start date equal to the end date passes. Only a later start date is rejected.
                If VB6Methods.CDate6(Me.mskDataPagamentoDe.Text) > VB6Methods.CDate6(Me.mskDataPagamentoAte.Text) Then
                    Call supSMsgBox("Data (De) > que Data (Até).", 16)
                    Call supVoltaCampo(Me.mskDataPagamentoDe)
                    Exit Sub
                End If
            End If

            'Valida se tem cálculo nessa data
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01" & "/" & Me.mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"
            ' As in the end-date handler, the result is unchecked and a missing calculation only
            ' warns.
            Call supCreateRecordset(
                glbSQL,
                0,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenSnapshot,
                glbPlataforma
                )

            If glbSnapShot.EOF Then
                Call supSMsgBox("Não existe Cálculo gerado nessa Data de Referência e Tipo de Cáculo.", vbExclamation)
            End If

            'Verifica Creditos Bloquedos
            '**************************
            Me.fraCreditoBloqueado.Enabled = False
            Me.lblSelecao.Enabled = Me.fraCreditoBloqueado.Enabled
            Me.chkIgnoraBloqueado.Enabled = Me.fraCreditoBloqueado.Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "

            ' This blocked-credit query has no competence filter. It replaces glbSnapShot from the
            ' Liquido query above.
            If Not supCreateRecordset(
                    glbSQL,
                    0,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenSnapshot,
                    glbPlataforma
                ) Then Exit Sub
            If Not glbSnapShot.EOF Then
                Me.fraCreditoBloqueado.Enabled = True
                Me.chkIgnoraBloqueado.Enabled = Me.fraCreditoBloqueado.Enabled
                Me.lblSelecao.Enabled = Me.fraCreditoBloqueado.Enabled
            End If

            ' The default file payment date becomes the start date. Leaving the end date later
            ' replaces it.
            Me.mskdtPagamentoArquivo.Text = Me.mskDataPagamentoDe.Text

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the blocked-credit controls for the competence in LocDtMovimento. Unlike the other
    ''' handlers, this one skips only for the start-date picker button, and it runs even when the
    ''' field is empty.
    ''' </summary>
    Public Sub mskdtPagamentoArquivo_Leave()
        Try
            '*************************************************
            'Pega do mouseDown se pressionou botão de data liquido.
            '*************************************************
            If Form.ActiveControl6 Is Me.cmdDataLiquidoDE Then Exit Sub


            '*************************************************
            'Verifica se o Campo Pode Ser Validado.
            '*************************************************
            If Not supValidaCampo(Me.mskdtPagamentoArquivo) Then Exit Sub


            'Verifica Creditos Bloquedos*************************************************
            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado WHERE "
            ' Unlike the unfiltered checks in the other handlers, only blocked credits with this
            ' competence enable the frame.
            glbSQL = glbSQL & "  HistoricoCreditoBloqueado.DtCompetencia  = #" & VB6Methods.Format6(LocDtMovimento, "MM/DD/yyyy", 0, 0) & "#"
            If Not supCreateRecordset(
                glbSQL,
                0,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenSnapshot,
                glbPlataforma
            ) Then Exit Sub

            ' The controls are disabled only after the query succeeds. When the recordset cannot
            ' be created, they keep their previous state.
            Me.fraCreditoBloqueado.Enabled = False
            Me.lblSelecao.Enabled = Me.fraCreditoBloqueado.Enabled
            Me.chkIgnoraBloqueado.Enabled = Me.fraCreditoBloqueado.Enabled

            If Not glbSnapShot.EOF Then
                Me.fraCreditoBloqueado.Enabled = True
                Me.chkIgnoraBloqueado.Enabled = Me.fraCreditoBloqueado.Enabled
                Me.lblSelecao.Enabled = Me.fraCreditoBloqueado.Enabled
            End If
            glbSnapShot.Close()

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the sequence combo. It always holds "1", and for calculation types 8 and 10 it also
    ''' holds 2 up to the highest SqHabilitacao recorded in HabilitacaoCalculo for LocDtMovimento.
    ''' </summary>
    Private Sub SqCalculoCarregarTabela()
        '****************************************************************
        'Limpa Combo e Atualiza Com a Opção "Fechamento".
        '****************************************************************
        Me.cboSqCalculo.Clear()

        Me.cboSqCalculo.AddItem("1", -1)
        ' Selecting the first item makes Val(cboSqCalculo.Text) read 1 in the Liquido date queries
        ' unless the user picks another sequence.
        Me.cboSqCalculo.ListIndex = 0

        If locTpCalculo = 8 Or locTpCalculo = 10 Then
            '****************************************************************
            'Carraga os Registros da Tabela Habilitação Cálculo.
            '****************************************************************
            glbSQL = "SELECT max (SqHabilitacao) as MaiorSq"
            glbSQL = glbSQL & " FROM HabilitacaoCalculo "
            glbSQL = glbSQL & " where DtCompetencia = #" & VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and TpCalculo = " & locTpCalculo


            If Not supCreateRecordset(
                    glbSQL,
                    0,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenSnapshot,
                    glbPlataforma
            ) Then Exit Sub

            If Not glbSnapShot.EOF Then
                ' MAX returns NULL when no HabilitacaoCalculo row matches, and then only "1"
                ' remains.
                If Not IsNull(glbSnapShot("maiorsq").Value) Then
                    Dim I As Short
                    ' For MaiorSq = 3 the combo ends with 1, 2, 3. For MaiorSq = 1 the loop does
                    ' not run.
                    For I = 2 To glbSnapShot("maiorsq").Value
                        Me.cboSqCalculo.AddItem(I, -1)
                    Next
                End If
            End If
            glbSnapShot.Close()
        End If
    End Sub

End Class
