' Runs the component part of a formula-editing controller. It turns fixed-position component codes
' into readable text, keeps the component grid and the parcel grid on matching positions, handles
' deletes in the verbas grid, and fills in a default formula description. It also tracks which
' verbas must be recalculated. Verba_Pendente_Work inserts entries into locVerbaPendente, built
' from arrayVerbaSequencia, each marked "N". VerbaPendentePosterior scans that same array for
' referenced verbas that are still "N". The component and formula strings share one layout:
' operator in characters 1-2, type in 3-4, a four-digit code in 5-8 and a month offset in 9-10.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrFormula
    Inherits SULibrary.SUControlador

#Region "Componentes"

#Region "Campos"

#Region "Tabela Formula"

#End Region

#Region "Tabela Grid (Componentes)"

#End Region

#Region "Tabela Verba"

#End Region

#End Region

#Region "Campos referentes ao FrVerba - Aplicacao"

    ''' <summary>
    ''' Grid of verbas linked to the formula; its RowDelete handler removes the matching record from
    ''' glfGridVerbas.
    ''' </summary>
    Public WithEvents trgVerbas As SUControls.ISUGrid

#End Region

#Region "Campos referentes ao FrEspelho"

#End Region

#Region "Campos referentes ao FrComponente"

    ''' <summary>
    ''' Label enabled together with the component entry combos in HabilitaCamposComponente.
    ''' </summary>
    Public WithEvents Label3 As SUControls.ISULabel

#End Region

#Region "Declarações"

    ''' <summary>
    ''' Builds the description line by line from fixed positions in Ptexto. PMudouEtapa selects
    ''' wording plus blank lines when it equals True (-1 as Short), and a bare symbol such as " + "
    ''' otherwise. Empty or blank input returns "".
    ''' </summary>
    Private Function Traduz_Componente(ByVal Ptexto As String, ByVal PMudouEtapa As Short) As String
        Dim vNome As String
        Dim strRetorno As String = ""
        Dim intPosit As Short
        Dim strDscLanc As String = ""

        Traduz_Componente = ""
        If Trim(Ptexto) <> "" Then
            If PMudouEtapa = True Then
                vNome = Trim(Mid(Ptexto, 1, 2))
                Select Case vNome
                    Case "+" : strRetorno = "Soma"
                    Case "-" : strRetorno = "Subtrai"
                    Case "*" : strRetorno = "Multiplicado por "
                    Case "/" : strRetorno = "Dividido por "
                End Select
                strRetorno = strRetorno & vbCrLf & vbCrLf & "   "
            Else
                vNome = Trim(Mid(Ptexto, 1, 2))
                Select Case vNome
                    Case "+" : strRetorno = " + "
                    Case "-" : strRetorno = " - "
                    Case "*" : strRetorno = " * "
                    Case "/" : strRetorno = " / "
                End Select
            End If
            ' Characters 3-4 hold the component type; for the types listed below, a heading is
            ' chosen by type.
            vNome = Trim(Mid(Ptexto, 3, 2))
            Select Case vNome
                Case "FT" : strRetorno = "Aplicado na" & vbCrLf & "   "
                Case "FC" : strRetorno = "Aplicado na" & vbCrLf & "   "
                Case "IR" : strRetorno = "Aplicado na Tabela de" & vbCrLf & "   "
                Case "IF" : strRetorno = "Aplicado na Tabela de" & vbCrLf & "   "
                Case "II" : strRetorno = "Aplicado na Tabela de" & vbCrLf & "   "
                Case "ZN" : strRetorno = "Zera a Etapa se Vlr.Verba <= ZERO" & vbCrLf & vbCrLf & "   "
                Case "ZP" : strRetorno = "Zera a Etapa se Vlr.Verba > ZERO" & vbCrLf & vbCrLf & "   "
                Case "FI" : strRetorno = "Aplicado no Filtro" & vbCrLf & "   "
            End Select
            ' The zeroing types get no looked-up name. Every other type gets its launch
            ' description with the first four characters removed, padded with spaces to 25
            ' characters so the codes that follow line up.
            If Trim(Mid(Ptexto, 3, 2)) = "ZP" Or Trim(Mid(Ptexto, 3, 2)) = "ZN" Then
                strRetorno = strRetorno & " "
            Else
                strDscLanc = Mid(Pesquisa_Descricao_Lancamento(Mid(Ptexto, 3, 2)), 5)
                strDscLanc = strDscLanc & Space(25 - Len6(strDscLanc))
                strRetorno = strRetorno & strDscLanc
            End If
            ' Appends the four-digit code from characters 5-8 and its description, looked up by
            ' type and code.
            strRetorno = strRetorno & " " & Mid(Ptexto, 5, 4) & _
                         "-" & Pesquisa_Descricao_Conteudo(Mid(Ptexto, 3, 2), Mid(Ptexto, 5, 4)) & " "
            ' intPosit becomes True (-1) only for value, quantity, hour and zeroing types; only
            ' those get a month suffix.
            intPosit = 0
            Select Case Trim(Mid(Ptexto, 3, 2))
                Case "VI"
                    intPosit = True
                Case "VC"
                    intPosit = True
                Case "VM"
                    intPosit = True
                Case "VB"
                    intPosit = True
                Case "VL"
                    intPosit = True
                Case "MC"
                    intPosit = True
                Case "QI"
                    intPosit = True
                Case "QM"
                    intPosit = True
                Case "HI"
                    intPosit = True
                Case "HM"
                    intPosit = True
                Case "ZP"
                    intPosit = True
                Case "ZN"
                    intPosit = True
                Case "VA"
                    intPosit = True
            End Select
            If intPosit = True Then
                ' Characters 9-10 give how many months back the value is taken. "00" adds nothing;
                ' "01" or a lone "1" reads "previous month"; "99" reads "last occurrence".
                Select Case Trim(Mid(Ptexto, 9, 2))
                    Case "00"
                    Case "01" : strRetorno = strRetorno & " do mês anterior "
                    Case "99" : strRetorno = strRetorno & " da última ocorrência "
                    Case Else
                        If Trim(Mid(Ptexto, 9, 2)) = "1" Then
                            strRetorno = strRetorno & " do mês anterior"
                        Else
                            ' Any other number is subtracted in months from glbDtRef and shown as
                            ' mm/yyyy. For example, "03" with a reference month of 07 shows month
                            ' 04 of the same year.
                            strRetorno = strRetorno & " de " & Format6(DateAdd6("m", CDbl(Trim(Mid(Ptexto, 9, 2))) * -1, glbDtRef), "mm/yyyy", 0, 0)
                        End If
                End Select
            End If
        End If
        Traduz_Componente = strRetorno
    End Function

#End Region

#Region "Grades"

#End Region

#Region "Arrays"

#End Region

#Region "Eventos do Grid"

    ''' <summary>
    ''' Opening a component for edit points the component data at the clicked row and flags it as
    ''' changed before copying it into the entry fields.
    ''' </summary>
    Public Sub trgComponente_DblClick()
        Try

            'Atualiza a alteração
            glfGridComponente.Dados.Index = trgComponente.RowIndex
            locAlterouComponente = True

            Call MoveComponenteParaAreaDeDigitacao()

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' locClicouComponente records that the user moved through the component grid. The entry fields
    ''' are cleared and re-enabled for the new row.
    ''' </summary>
    Public Sub trgComponente_RowChange() Handles trgComponente.RowChange
        Try

            locClicouComponente = True

            Call LimpaCamposComponente()

            Call HabilitaCamposComponente()

            'Posiciona o Grid de Parcela na mesma linha do Grid de Componente
            If trgParcela.Columns >= trgComponente.RowIndex Then
                trgParcela.ColumnIndex = trgComponente.RowIndex
                trgParcela.Refresh(0)
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub HabilitaCamposComponente()
        cboLancamento.Enabled = True
        Label3.Enabled = True
        cboMes.Enabled = True
        Label5.Enabled = True
        cboOperacao.Enabled = True
        Label6.Enabled = True
    End Sub

    ''' <summary>
    ''' Works in the reverse direction from RowChange. The selected parcel column picks the
    ''' component row, but only when the component data has that many records.
    ''' </summary>
    Public Sub trgParcela_Click()
        Try
            glfGridParcela.Dados.Index = trgParcela.RowIndex

            Call PopulaComponenteAPartirDaParcela()

            If glfGridComponente.Dados.Count >= trgParcela.ColumnIndex Then

                'Posiciona o Grid de Componente para a mesma linha do Grid de Parcela
                glfGridComponente.Dados.Index = trgParcela.ColumnIndex

                trgComponente.RowIndex = trgParcela.ColumnIndex

                trgComponente.Refresh(0)

                'Atualiza o Grid
                glfGridComponente.Atualiza()

            End If

            ' Focus returns to the component grid only when it can take input.
            If trgComponente.Enabled Then
                Call supVoltaCampo(trgComponente)
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the record at the grid's current row index, then refreshes the grid from the data.
    ''' </summary>
    Public Sub trgVerbas_RowDelete(ByVal Row As Integer)
        Try

            glfGridVerbas.Dados.Index = trgVerbas.RowIndex
            glfGridVerbas.Dados.Delete()
            glfGridVerbas.Atualiza()

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

#End Region

#Region "Eventos do Controle mskCdFormula e txtdsFormula"

    ''' <summary>
    ''' After validation passes, an empty description defaults to "Fórmula " followed by the formula
    ''' code.
    ''' </summary>
    Public Sub txtdsFormula_Leave()
        Try
            If Not supValidaCampo(txtdsFormula) Then
                Exit Sub
            End If

            If txtdsFormula.Text = "" Then
                txtdsFormula.Text = "Fórmula " & mskcdFormula.Text
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

#End Region

#Region "Eventos do Controle txtTraduz"

    ''' <summary>
    ''' Clicking the translation text hides it and shows the two retification check boxes in its
    ''' place.
    ''' </summary>
    Public Sub txtTraduz_Click()
        Try
            'Revela Dados
            txtTraduz.Visible = False
            chkConsiderarRetificacaoMovimento.Visible = True
            chkConsiderarRetificacaoMovimentoComplementar.Visible = True

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

#End Region

#Region "Outras Rotinas"

    ''' <summary>
    ''' Returns True (-1) when a Verba row links this verba code to this formula, and 0 otherwise.
    ''' PVerba is ByRef, so a blank value is changed to 0 in the caller as well.
    ''' </summary>
    Private Function Verba_Associada(ByRef PVerba, ByVal PFormula) As Short

        'Carrega os dados da Verba

        Dim rstHistorico As DAORecordset

        If PVerba = "" Then
            PVerba = 0
        End If

        Verba_Associada = 0
        '-----------------------------------------------------------------
        glbSQL = "SELECT cdFormula" & _
                 " FROM Verba" & _
                 " WHERE cdFormula = " & Val(PFormula) & _
                 " AND cdVerba = " & Val(PVerba)
        '-----------------------------------------------------------------
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPOREC_SO_LEITURA, glbPlataforma, rstHistorico)) = 0 Then

            If Not rstHistorico.EOF Then
                Verba_Associada = True
            End If

            Call rstHistorico.Close()
        End If
    End Function

    ''' <summary>
    ''' For each sequence entry calculated before PSequencia that has a formula, it checks whether
    ''' that formula uses PVerba in the current month. If so, the entry is inserted into
    ''' locVerbaPendente right after PPosicao.
    ''' </summary>
    Private Sub Verba_Pendente_Work(ByVal PVerba As Object, ByVal PSequencia As Object, ByVal PPosicao As Short)
        Dim vIndex As Short, vInd As Short

        'Le as fórmulas associadas ao Regime...

        For x = 1 To UBound6(arrayVerbaSequencia, 1)
            ' Entries at or after PSequencia, or without a formula, jump to the end of the loop
            ' and are skipped.
            If arrayVerbaSequencia(x).SqCalculo < PSequencia And arrayVerbaSequencia(x).CdFormula > 0 Then

            Else
                GoTo 100
            End If

            si_aplica:
            ' Searches for the ten value, quantity, hour and zeroing types followed by the code in
            ' four digits and month "00". For verba 12, it looks for "VM001200", "ZP001200" and so
            ' on.
            If InStr(arrayVerbaSequencia(x).dsFormula, "VM" + Format6(PVerba, "0000", 0, 0) + "00") > 0 Or _
                InStr(arrayVerbaSequencia(x).dsFormula, "ZP" + Format6(PVerba, "0000", 0, 0) + "00") > 0 Or _
                InStr(arrayVerbaSequencia(x).dsFormula, "ZN" + Format6(PVerba, "0000", 0, 0) + "00") > 0 Or _
                InStr(arrayVerbaSequencia(x).dsFormula, "VB" + Format6(PVerba, "0000", 0, 0) + "00") > 0 Or _
                InStr(arrayVerbaSequencia(x).dsFormula, "VI" + Format6(PVerba, "0000", 0, 0) + "00") > 0 Or _
                InStr(arrayVerbaSequencia(x).dsFormula, "VL" + Format6(PVerba, "0000", 0, 0) + "00") > 0 Or _
                InStr(arrayVerbaSequencia(x).dsFormula, "QI" + Format6(PVerba, "0000", 0, 0) + "00") > 0 Or _
                InStr(arrayVerbaSequencia(x).dsFormula, "QM" + Format6(PVerba, "0000", 0, 0) + "00") > 0 Or _
                InStr(arrayVerbaSequencia(x).dsFormula, "HI" + Format6(PVerba, "0000", 0, 0) + "00") > 0 Or _
                InStr(arrayVerbaSequencia(x).dsFormula, "HM" + Format6(PVerba, "0000", 0, 0) + "00") > 0 Then

            Else
                GoTo 100
            End If


            cria_pendente:
            ' Grows the array by one, then shifts entries upward from the top down to PPosicao+1,
            ' so each one is copied before its slot is overwritten.
            RedimPreserve6(locVerbaPendente, 0, UBound6(locVerbaPendente, 1) + 1)
            For vInd = UBound6(locVerbaPendente, 1) To PPosicao + 1 Step -1
                locVerbaPendente(vInd).cdVerba = locVerbaPendente(vInd - 1).cdVerba
                locVerbaPendente(vInd).SqCalculo = locVerbaPendente(vInd - 1).SqCalculo
                locVerbaPendente(vInd).CdFormula = locVerbaPendente(vInd - 1).CdFormula
                locVerbaPendente(vInd).InAlterouSequencia.Value = locVerbaPendente(vInd - 1).InAlterouSequencia.Value
                locVerbaPendente(vInd).cdverbaOrigem = locVerbaPendente(vInd - 1).cdverbaOrigem
            Next
            'Guarda na posição "que está"
            vIndex = PPosicao + 1
            locVerbaPendente(vIndex).cdVerba = arrayVerbaSequencia(x).cdVerba
            locVerbaPendente(vIndex).SqCalculo = arrayVerbaSequencia(x).SqCalculo
            locVerbaPendente(vIndex).CdFormula = arrayVerbaSequencia(x).CdFormula
            ' "N" marks the entry as still needing recalculation; cdverbaOrigem records which
            ' verba caused it.
            locVerbaPendente(vIndex).InAlterouSequencia.Value = "N" 'ainda não foi re-calculado
            locVerbaPendente(vIndex).cdverbaOrigem = PVerba
            ' PPosicao is ByVal, so this only affects this call. Later matches in the same loop
            ' are placed after earlier ones, in sequence order.
            PPosicao = PPosicao + 1

100:
        Next

    End Sub

    ''' <summary>
    ''' Returns True (-1) when PVerba's formula references, in the current month, a verba that is
    ''' still marked "N" in locVerbaPendente at index PInicio or later. Otherwise it returns 0.
    ''' </summary>
    Private Function VerbaPendentePosterior(ByVal PVerba, ByVal PInicio) As Short
        Dim vTexto As String
        Dim x As Short
        Dim vVerba As String
        Dim vCurr As Short

        vTexto = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula
        vVerba = ""

        VerbaPendentePosterior = 0

        ' "& #" is treated as an empty formula. Any other text loses its first four characters
        ' before the tokens are read.
        If vTexto = "& #" Then
            vTexto = ""

        Else
            'Descarta o "{" e o "("
            vTexto = Mid(vTexto, 5)
        End If

        Do While vTexto <> ""

            ' Each token is read as type (1-2), code (3-6) and month (7-8). For example,
            ' "VM001200" gives type VM, code 0012 and month 00.
            vVerba = Mid(vTexto, 1, 9)

            'Verifica apenas os que são puros
            vCurr = 0
            If Mid(vVerba, 7, 2) = "00" Then

                Select Case Mid(vVerba, 1, 2)
                    Case "VM", "ZP", "ZN", "VB", "VI", "VL", "QI", "QM", "HI", "HM"
                        ' The four-character code is converted to a number; "0012" becomes 12.
                        ' Other types leave vCurr at 0 and are not checked.
                        vCurr = Mid(vVerba, 3, 4)
                End Select

                If vCurr > 0 Then

                    'Verifica se a verba deve ter calculo
                    For x = PInicio To UBound6(locVerbaPendente, 1)
                        If locVerbaPendente(x).cdVerba = vCurr And locVerbaPendente(x).InAlterouSequencia.Value = "N" Then
                            VerbaPendentePosterior = True
                            Exit Function
                        End If
                    Next
                End If

            End If

            ' Moves the text forward to the token's ninth character. A lone "#" ends the scan. A
            ' leading "&" drops five characters; anything else drops three before the next token.
            vTexto = Mid(vTexto, 9)
            If Trim(vTexto) = "#" Then
                vTexto = ""

            ElseIf Trim(Mid(vTexto, 1, 2)) = "&" Then
                vTexto = Mid(vTexto, 6)

            Else
                'Descarte o fechamento do parentesis
                vTexto = Mid(vTexto, 4)
            End If
        Loop

    End Function

#End Region

#End Region


End Class
