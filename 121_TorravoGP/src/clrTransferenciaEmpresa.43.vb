' Validates and registers employee transfers between companies for a screen controller built on
' SUControlador. A grid of employment links, glfVinculoEmprCorr, is checked cell by cell against
' lookup functions. Before a transfer is confirmed, the check functions read glfCdMatricula,
' glfSqContrato and glfDtTrans, so those must be filled first. They look for vacation and 13º
' salary provisions or payroll records dated after the transfer month. Once glfTransferidos holds
' the moved employees, RegistraDesligamentosNoESocial queues the eSocial records for each one.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Together with glfSqContrato and glfDtTrans, identifies the contract the post-transfer checks
    ''' filter on. The checks pass these through Val, Month and Year, so a non-numeric code becomes
    ''' 0 and glfDtTrans must convert to a date.
    ''' </summary>
    Private glfCdMatricula As String = ""
    Private glfMascara As String = ""
    Private glfRetorno As String = ""
    Private glfSqContrato As String = ""
    Private glfMsg As String = ""
    Private glfNome As String = ""
    Private glfNomeWork As String = ""
    Private glfNomeWork2 As String = ""
    Private glfNomeWork3 As String = ""
    Private glfNomeArqFoto As String = ""
    Private glfDtTrans As String = ""
    Private glfDtAdmissao As String = ""
    Private glfCdLotacao As String = ""
    Private glfStrLotacao As String = ""
    Private glfNmPessoa As String = ""
    Private glfSQL As String = ""
    ''' <summary>
    ''' Dim at class level declares private fields, the same as those above.
    ''' </summary>
    Dim glfPesos As String = ""
    Dim glfNroInscricaoRioNegro As String = ""
    Dim glfCdMotivoEvolucaoOrigem As String = ""
    Dim glfString As String = ""
    Dim glfNmTabelaPai As String = ""
    Dim glfNmTabelaFilha As String = ""
    Dim glfNomeTabela As String = ""
    ''' <summary>
    ''' Filled by ConsultaSituacaoEventoInicialS1000 with the text returned from the S-1000 status
    ''' query.
    ''' </summary>
    Dim glfResultadoConsultaSituacaoS1000 As String = ""

    ''' <summary>
    ''' Grid cell validator, where Row indexes glfVinculoEmprCorr and Col picks the edited column.
    ''' Setting Cancel to True rejects the entry after the message is shown.
    ''' </summary>
    Private Sub Valida_VinculoEmpregaticio(ByVal Row As Integer, ByVal Col As Short, ByVal Value As String, ByRef Cancel As Boolean)

        Dim k As Integer

        Try

            Select Case Col

                Case 1  'Vínculo Empregatício

                    ' An empty value skips validation and leaves the row as it was.
                    If Not Value = "" Then

                        'Valida código
                        Me.glfVinculoEmprCorr(Row).campo2 = ProcuraVinculoEmpregaticio(Value)

                        ' The lookup returns the link's description, and an empty result means the
                        ' code does not exist.
                        If Me.glfVinculoEmprCorr(Row).campo2 = "" Then
                            supSMsgBox("Vínculo Empragatício não cadastrado!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If

                        'Verifica se já foi informado
                        For k = 1 To VB6ArrayMethods.UBound6(Me.glfVinculoEmprCorr, 1)

                            ' Rows with no code yet are ignored. Codes compare through Val, so
                            ' "07" and "7" count as duplicates, while the edited row itself is
                            ' excluded so re-entering its own code passes.
                            If Me.glfVinculoEmprCorr(k).campo1 <> "" Then

                                If Val(Me.glfVinculoEmprCorr(k).campo1) = Val(Value) And Not k = Row Then
                                    supSMsgBox("Vínculo Empragatício já informado!", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub
                                End If

                            End If

                        Next

                        ' The code is stored only after both the lookup and the uniqueness check
                        ' pass.
                        Me.glfVinculoEmprCorr(Row).campo1 = Value

                        ' Redraws the grid so the description stored in campo2 shows.
                        Me.TrgCorr.Refresh(0)

                    End If

                ' Destination column, which has no uniqueness check, so several rows may share one
                ' destination.
                Case 3 'Vínculo Empregatício de destino

                    If Not Value = "" Then

                        'Valida código
                        Me.glfCdLocalOrigemCorr = Val(Value)
                        ' glfCdLocalOrigemCorr was already set from the typed value, so it changes
                        ' even when this lookup fails.
                        Me.glfVinculoEmprCorr(Row).campo4 = ProcuraVinculoEmpregaticioDestino(Value)

                        If Me.glfVinculoEmprCorr(Row).campo4 = "" Then
                            supSMsgBox("Vínculo Empragatício não cadastrado!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If

                        Me.glfVinculoEmprCorr(Row).campo3 = Value

                        Me.TrgCorr.Refresh(0)

                    End If

            End Select

        Catch e As Exception
            ' Any runtime error is passed to the shared handler instead of propagating to the
            ' grid.
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns a message when a vacation or 13º provision period starts after the transfer month,
    ''' or an unset result when neither exists.
    ''' </summary>
    Function TemProvisaoFerias_13S() As String
        Dim rsTemp As DAORecordset

        ' {2} is the transfer month and {3} its year. With month 3 of year Y, periods starting in
        ' month 4 of Y or any month of a later year match.
        If Not supCreateRecordset(String.Format("SELECT cdMatricula" & vbCrLf & _
                        "            FROM PeriodoAquisicaoProvisao" & vbCrLf & _
                        "            WHERE CdMatricula = {0}" & vbCrLf & _
                        "            " & vbTab & "AND SqContrato = {1}" & vbCrLf & _
                        "            " & vbTab & "AND (year(dtInicioPeriodo) > {3}" & vbCrLf & _
                        "            " & vbTab & vbTab & "OR (year(dtInicioPeriodo) = {3} AND month(dtInicioPeriodo) > {2}))", _
                        Val(glfCdMatricula), Val(glfSqContrato), Month(glfDtTrans), Year(glfDtTrans)), _
                        0, _
                        glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, _
                        2, _
                        glbPlataforma, _
                        rsTemp) Then
            ' If the query cannot be opened, the cursor is restored and the 13º check is skipped.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        Try

            If Not (rsTemp.EOF) Then

                TemProvisaoFerias_13S = "Provisão de Férias Posteriores à Transferência"

            End If

        Finally
            rsTemp.Close()
        End Try

        ' Same month and year filter, applied to the 13º salary provision periods.
        If Not supCreateRecordset(String.Format("SELECT cdMatricula" & vbCrLf & _
                        "            FROM Periodo13sAquisicaoProvisao" & vbCrLf & _
                        "            WHERE CdMatricula = {0}" & vbCrLf & _
                        "            " & vbTab & "AND SqContrato = {1}" & vbCrLf & _
                        "            " & vbTab & "AND (YEAR(dtInicioPeriodo) > {3}" & vbCrLf & _
                        "            " & vbTab & vbTab & "OR (YEAR(dtInicioPeriodo) = {3} AND MONTH(dtInicioPeriodo) > {2}))", _
                        Val(glfCdMatricula), Val(glfSqContrato), Month(glfDtTrans), Year(glfDtTrans)), _
                                               0, _
                                               glbDataBaseEmpresa, _
                                               glbDatabaseEmpresaODBC, _
                                               2, _
                                               glbPlataforma, _
                                               rsTemp) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        Try

            ' Assigned after the vacation message, so when both exist only the 13º message is
            ' returned.
            If Not (rsTemp.EOF) Then

                'Verifica se existem provisões de 13º salário
                TemProvisaoFerias_13S = "Provisão de 13º Salário Posterior à Transferência"

            End If

        Finally
            rsTemp.Close()
        End Try

    End Function

    ''' <summary>
    ''' Same month and year filter as the provision checks, on FichaFinanceira.dtCompetencia,
    ''' returning a message when any later payroll record exists.
    ''' </summary>
    Public Function TemFichaFinanceiraPosteriorTransferencia() As String

        Dim rsTemp As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT cdMatricula" & vbCrLf & _
                                                       "            FROM FichaFinanceira" & vbCrLf & _
                                                       "            WHERE CdMatricula = {0}" & vbCrLf & _
                                                       "            " & vbTab & "AND SqContrato = {1}" & vbCrLf & _
                                                       "            " & vbTab & "AND (YEAR(dtCompetencia) > {3}" & vbCrLf & _
                                                       "            " & vbTab & vbTab & vbTab & "OR (YEAR(dtCompetencia) = {3} AND MONTH(dtCompetencia) > {2}))", _
                                                       Val(glfCdMatricula), Val(glfSqContrato), Month(glfDtTrans), Year(glfDtTrans)), _
                                    0, _
                                    glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    2, _
                                    glbPlataforma, _
                                    rsTemp) Then
            ' Unlike the provision check, a query failure explicitly returns an empty string and
            ' leaves the cursor alone.
            TemFichaFinanceiraPosteriorTransferencia = ""
            Exit Function
        End If


        Try
            If Not (rsTemp.EOF) Then
                TemFichaFinanceiraPosteriorTransferencia = "Ficha Financeira gerada Posterior à Transferência"
            End If
        Finally
            rsTemp.Close()
        End Try

    End Function

    ''' <summary>
    ''' Wraps the S-1000 status query in a progress window, which is created before the call and
    ''' destroyed after it.
    ''' </summary>
    Private Sub ConsultaSituacaoEventoInicialS1000()

        Call modComum.InstanciaProgressoCria("Consulta Comunicador", 1, False, "Carga Inicial", "Acessando o Comunicador, aguarde...", "", "", False)

        glfResultadoConsultaSituacaoS1000 = ValidaEventoS1000eSocial()

        Call modComum.InstanciaProgressoDestroi()

    End Sub

    ''' <summary>
    ''' Delegates to a new clseSocialLayoutS1000 instance and returns its text unchanged.
    ''' </summary>
    Function ValidaEventoS1000eSocial() As String

        ValidaEventoS1000eSocial = New clseSocialLayoutS1000().ConsultaSituacaoEventoInicialS1000()

    End Function

    ''' <summary>
    ''' Queues eSocial records for every transferred employee, doing nothing unless both
    ''' OptAtualizar and OptLegal are selected.
    ''' </summary>
    Public Sub RegistraDesligamentosNoESocial()

        Dim lngCdMatricula As Integer
        Dim IngSqContrato As Integer
        Dim lngCdEmpresaDe As Integer
        Dim lngCdFilialDe As Integer
        Dim sht As Short


        ' Not A Or Not B exits unless both options are set.
        If Not (OptAtualizar.Value = True) Or Not (OptLegal.Value = True) Then Exit Sub

        ' Each column of glfTransferidos is one employee, holding the matrícula in row 1, the
        ' contract in row 2, and the source company and branch in rows 3 and 4. Column 0 is not
        ' read.
        For sht = 1 To VB6ArrayMethods.UBound6(glfTransferidos, 2)

            lngCdMatricula = glfTransferidos(1, sht)
            IngSqContrato = glfTransferidos(2, sht)
            lngCdEmpresaDe = glfTransferidos(3, sht)
            lngCdFilialDe = glfTransferidos(4, sht)

            ' Passes the source company and branch plus the destination company typed in
            ' mskcdEmpresa.
            Call IncluirFila2200(lngCdEmpresaDe, lngCdFilialDe, mskcdEmpresa.Text)

            Call IncluirViaTranferenciaEmpresaS2299(lngCdMatricula, IngSqContrato)

        Next sht

    End Sub

    ''' <summary>
    ''' Blocks the tab change when the current tab fails ValidaTab. If an error occurs, the handler
    ''' runs and Cancel stays unchanged.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Me.Form, picTabs) Then Cancel = True
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the owning form to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
