' Loads and edits one employee's transport-voucher setup on a form controller. Ler_Funcionario
' reads the employee by matricula and contract and fills the labels and card number. It also sets
' glfCdLotacao and glfTeste, the unit code that the line and unit lookups and the grid's search
' buttons filter on. The TgrTarifa handlers keep the tariff grid and the glfTarifa array in step:
' they redirect clicks to required columns, fill dates from a modal calendar and default empty
' fields. Limpa_Form resets the screen and the shared globals for the next employee.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrFuncionarioLinha
    Inherits SUControlador

    ''' <summary>
    ''' mskDtFim_Leave checks this control so that moving focus to Cancel skips the end-date
    ''' validation.
    ''' </summary>
    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents LblCdEscalaTrabalho As SUControls.ISULabel
    Public WithEvents lbldsFilial As SUControls.ISULabel
    ''' <summary>
    ''' ButtonClick adds its Top to the form and cell offsets to place the calendar over the clicked
    ''' grid cell.
    ''' </summary>
    Public WithEvents fratarifa As SUControls.ISUFrame

#Region "Funções"
    ''' <summary>
    ''' Fills the employee panel from the Funcionario row for glfcdMatricula and the contract typed
    ''' in mskSqContrato. The recordset goes into the shared snpFuncionario field and is not closed
    ''' here. Errors go to supTrataErro and leave the fields as they were.
    ''' </summary>
    Private Sub Ler_Funcionario()
        '---------------------------------------------------------------------------------------------------
        Dim Sql As String

        ' Unstructured handler: any failure, including a failed field read, jumps to TrataErro and
        ' skips the rest of the loading.
        On Error GoTo TrataErro

        ' Both keys go through Val, so a blank or non-numeric entry becomes 0 and simply matches
        ' no row instead of breaking the SQL.
        Sql = "SELECT cdLocal, CdFilial, CdEscalaTrabalho, dtRescisao, nrCartaoValeTransp " & vbNewLine & _
        " FROM Funcionario " & vbNewLine & _
        "WHERE CdMatricula = " & Val(glfcdMatricula) & vbNewLine & _
        "  AND SqContrato  = " & Val(mskSqContrato.Text)

        If supCreateRecordset( _
            Sql, _
            0, _
            glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, _
            TpSnapShot, _
            glbPlataforma, snpFuncionario) Then

            ' No row leaves every label and global untouched, so data from a previous employee can
            ' stay on screen.
            If Not snpFuncionario.EOF Then
                '-> Preenche variaveis com as informações buscadas no banco de dados
                '-> Código Escala de trabalho
                LblCdEscalaTrabalho.Caption = Format6(snpFuncionario("cdEscalaTrabalho").Value, "00", 0, 0) & " - " & Ler_Escala()

                '-> Codigo e nome da filial
                lbldsFilial.Caption = Format6(snpFuncionario("cdFilial").Value, "000", 0, 0) & " - " & LeituraFilial(snpFuncionario("cdFilial").Value)

                '-> Codigo da Lotacao e nome da lotacao
                glfCdLotacao = AcessaLotacao(snpFuncionario("cdlocal").Value)
                ' glfCdLotacao holds the unit code set just above. The climb to a parent unit
                ' below starts from this value, so it must be set first.
                lblCdLotacao.Caption = supEditaMascara(glfCdLotacao, glfMascara) & " - " & glfNaLotacao

                '-> Numero Cartao Leitura
                glfNrCartaoLeitura = If(snpFuncionario("nrCartaoValeTransp").Value <> 0, snpFuncionario("nrCartaoValeTransp").Value, "")
                ' A card number of 0 is shown as an empty box rather than "0"; glfNrCartaoLeitura
                ' keeps the same value for later comparison.
                txtnrCartao.Text = If(snpFuncionario("nrCartaoValeTransp").Value <> 0, snpFuncionario("nrCartaoValeTransp").Value, "")
                txtnrCartao.Enabled = True
                supVoltaCampo(txtnrCartao)

                '-> Verificação sobre Nivel do Organograma e Quebra de Vale
                If glfNivel > glfInQuebraVale Then
                    '-> Procura Lotação Pai para poder liberar a tarifa -> Necessário para o campo de Linha 
                    ProcuraLotacaoPai()
                End If

                ' glfInQuebraVale is also tested as a truth value: any nonzero break level makes
                ' glfTeste the unmasked unit code, possibly raised to the parent level above. Zero
                ' gives a single space. The line lookups and the grid search buttons filter with
                ' glfTeste.
                If glfInQuebraVale Then
                    '-> Necessário para chamar as rotinas de Pesquisa de Linha 
                    glfTeste = supTiraMascara(glfCdLotacao, glfRetorno)
                Else
                    '-> Necessário para chamar as rotinas de Pesquisa de Linha 
                    glfTeste = Space(1)
                End If
                '---> Verificação da data de Rescisao do funcionario
                If IsDate6(snpFuncionario("dtRescisao").Value) Then
                    ' A rescission date only stores glcDtRescisao and warns. Loading has already
                    ' finished and the card field stays enabled.
                    glcDtRescisao = snpFuncionario("dtRescisao").Value
                    supSMsgBox("Funcionário demitido.", MB_ICONEXCLAMATION)
                End If
            End If
        End If
        '---------------------------------------------------------------------------------------------------
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Returns the description of line Plin of transport company pEmp within unit glfTeste, or ""
    ''' when there is no match or an error occurs. Ler_Funcionario must have set glfTeste first.
    ''' </summary>
    Private Function Ler_Linha_Transporte(ByVal pEmp As Object, ByVal Plin As Object) As String
        Dim snpLinhaTransporte As DAORecordset

        On Error GoTo TrataErro

        Ler_Linha_Transporte = ""

        ' Single quotes in glfTeste are doubled so the text literal stays closed; the numeric keys
        ' go through Val, so any non-numeric value becomes 0.
        If supCreateRecordset( _
                "SELECT DsLinhaTransp " & vbNewLine & _
                " FROM LinhaTransporte " & vbNewLine & _
                "WHERE CdLotacao       = '" & Replace(glfTeste, "'", "''") & "' " & vbNewLine & _
                "  AND CdEmpresaTransp =  " & Val(pEmp) & vbNewLine & _
                "  AND CdLinhaTransp   =  " & Val(Plin), _
            0, _
            glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, _
            TpSnapShot, _
            glbPlataforma, _
            snpLinhaTransporte) Then

            If Not snpLinhaTransporte.EOF Then
                Ler_Linha_Transporte = snpLinhaTransporte("DsLinhaTransp").Value
            End If
            snpLinhaTransporte.Close()
        End If

        Exit Function
TrataErro:
        supTrataErro(Err, Nothing)

    End Function

    ''' <summary>
    ''' Returns "-" followed by the name of unit glfTeste in organogram glfCdOrganograma, ready to
    ''' be appended to a code, or "" when the unit is not found.
    ''' </summary>
    Private Function Ler_Lotacao() As String
        Dim snpLotacao As DAORecordset

        On Error GoTo TrataErro

        Ler_Lotacao = ""

        ' glfCdOrganograma is concatenated as is, so it must already hold a number for the SQL to
        ' parse.
        If supCreateRecordset( _
            "SELECT * " & vbNewLine & _
            " FROM Lotacao " & vbNewLine & _
            "WHERE cdOrganograma =  " & glfCdOrganograma & vbNewLine & _
            "  AND cdLotacao     = '" & Replace(glfTeste, "'", "''") & "'", _
            0, _
            glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, _
            TpSnapShot, _
            glbPlataforma, _
            snpLotacao) Then

            If Not snpLotacao.EOF Then
                Ler_Lotacao = "-" & snpLotacao("NmLotacao").Value
            End If
            snpLotacao.Close()
        End If

        Exit Function
TrataErro:
        supTrataErro(Err, Nothing)

    End Function

    ''' <summary>
    ''' Returns the form to its starting state. It clears the dates, card, tariff grid and
    ''' glfTarifa, disables Save and Delete, and zeroes the transport globals and
    ''' glbSqContrato/glbCdMatricula.
    ''' </summary>
    Private Sub Limpa_Form()
        '---------------------------------------------------------------------------------------------------
        Try
            chkRelSuspenso.Value = 0
            sbbButtonBar.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True
            mskdtInicio.Clear()
            mskDtFim.Clear()
            txtnrCartao.Clear()
            txtnrCartao.Enabled = True
            txtnrCartao.Enabled = False
            '-> Se o campo Empresa de Transporte estiver ativo, então deve
            '-> limpar os seguintes campos
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                lblCdLotacao.Caption = ""
                glfCdLotacao = ""
                LblCdEscalaTrabalho.Caption = ""
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                supVoltaCampo(txtCdMatricula)
            End If
            glfCdEmpresaTransp = 0
            glfCdLinhaTransp = 0
            glfAlterou = False
            ' ReDim keeps one element at index 0, so code that indexes glfTarifa by the grid row
            ' still finds an entry.
            ReDim glfTarifa(0)
            '---------------------------------------------------------------------------------------------------
            TgrTarifa.Rows = 0
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            glbSqContrato = 0
            glbCdMatricula = ""
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Raises glfCdLotacao until its level is no longer above glfInQuebraVale. Each pass cuts the
    ''' code with supDesceNivelMascara and reloads the unit to get its real code and NrNivel. For
    ''' example, if each cut yields the parent one level up, a unit at level 5 with break level 3
    ''' stops after two passes, at level 3.
    ''' </summary>
    Private Sub ProcuraLotacaoPai()
        Dim snpLotacao As DAORecordset

        Do
            glfCdLotacao = supDesceNivelMascara(glfCdLotacao, glfMascara)
            ' If the query cannot be opened the loop ends at once, leaving glfCdLotacao at the cut
            ' code and glfNivel unchanged.
            If Not supCreateRecordset( _
                "SELECT * " & vbNewLine & _
                " FROM Lotacao" & vbNewLine & _
                "WHERE cdLotacao ='" & Replace(glfCdLotacao, "'", "''") & "'", _
                0, _
                glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, _
                TpSnapShot, _
                glbPlataforma, _
                snpLotacao) Then
                Exit Sub
            End If
            ' A missing unit also ends the climb. The cut code is kept even though no row
            ' confirmed it.
            If snpLotacao.EOF Then
                Exit Do
            End If
            glfCdLotacao = snpLotacao("CdLotacao").Value
            glfNivel = snpLotacao("NrNivel").Value
        Loop While glfNivel > glfInQuebraVale
        snpLotacao.Close()
    End Sub

    ''' <summary>
    ''' Returns True when the employee has any MovimentoTransporte row for the contract in
    ''' mskSqContrato. The recordset stays open in the shared snpMovimentoTransporte field for later
    ''' reads.
    ''' </summary>
    Private Function ProcuranoMovimento(ByVal LoccdMatricula) As Object
        '---------------------------------------------------------------------------------------------------
        Dim sql As String

        On Error GoTo TrataErro

        '-> Necessário para a busca do próximo registro igual ao primeiro
        ProcuranoMovimento = False

        ' The matricula comes in as a parameter, but the contract is always read from the form
        ' field.
        sql = "SELECT * " & vbNewLine & _
        " FROM MovimentoTransporte " & vbNewLine & _
        "WHERE CdMatricula = " & Val(LoccdMatricula) & vbNewLine & _
        "  AND SqContrato  = " & Val(mskSqContrato.Text)
        If supCreateRecordset( _
            sql, _
            0, _
            glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, _
            TpSnapShot, _
            glbPlataforma, _
            snpMovimentoTransporte) Then
            If Not snpMovimentoTransporte.EOF Then
                ProcuranoMovimento = True
            Else
                ProcuranoMovimento = False
            End If
        End If
        '---------------------------------------------------------------------------------------------------


        Exit Function
TrataErro:
        supTrataErro(Err, Nothing)

    End Function

    ''' <summary>
    ''' Returns True when the employee and contract have movement on or after PData for the given
    ''' company and line. Callers can use this to tell whether a tariff line already has posted
    ''' periods.
    ''' </summary>
    Private Function ProcuraNoMovto(ByVal PData, ByVal PCdEmpresaTransp, ByVal PCdLinhaTransp, ByVal PMat, ByVal pSq) As Object
        Dim snpMovimentoTransp As DAORecordset

        On Error GoTo TrataErro

        ProcuraNoMovto = False

        ' The date is written as a #mm/dd/yyyy# literal. That is the month-first form that
        ' Jet/Access SQL expects, whatever the display format.
        If supCreateRecordset( _
            "SELECT MovimentoTransporte.cdmatricula " & vbNewLine & _
            " FROM MovimentoTransporte " & vbNewLine & _
            "WHERE MovimentoTransporte.DtRefPeriodo   >= #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
            "  AND MovimentoTransporte.CdEmpresaTransp =  " & Val(PCdEmpresaTransp) & vbNewLine & _
            "  AND MovimentoTransporte.CdLinhaTransp   =  " & Val(PCdLinhaTransp) & vbNewLine & _
            "  AND MovimentoTransporte.CdMatricula     =  " & Val(PMat) & vbNewLine & _
            "  AND MovimentoTransporte.SqContrato      =  " & Val(pSq), _
            0, _
            glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, _
            TpSnapShot, _
            glbPlataforma, _
            snpMovimentoTransp) Then

            If Not snpMovimentoTransp.EOF Then
                ProcuraNoMovto = True
            End If
            snpMovimentoTransp.Close()
        End If

        Exit Function
TrataErro:
        supTrataErro(Err, Nothing)

    End Function

    ''' <summary>
    ''' Returns the cdOrganograma of the first Empresa row, or 0 when the table is empty or cannot
    ''' be read.
    ''' </summary>
    Private Function ProcuraOrganogramaPrincipal() As Short
        Dim snpEmpresa As DAORecordset

        On Error GoTo TrataErro

        ProcuraOrganogramaPrincipal = 0

        ' The table name alone is passed instead of a SELECT. The whole Empresa table is opened
        ' and only its first row is used.
        If supCreateRecordset("Empresa", _
            0, _
            glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, _
            TpSnapShot, _
            glbPlataforma, _
            snpEmpresa) Then

            ProcuraOrganogramaPrincipal = If(snpEmpresa.EOF, 0, snpEmpresa("cdOrganograma").Value)
        End If

        ' The close is guarded because the recordset stays Nothing when supCreateRecordset fails.
        If Not snpEmpresa Is Nothing Then
            snpEmpresa.Close()
        End If

        Exit Function
TrataErro:
        supTrataErro(Err, Nothing)

    End Function

#End Region

#Region " Eventos "
    ''' <summary>
    ''' An empty end field is prefilled with the month and year of the selection end date,
    ''' dadosSelecaoFuncionario.dtAte, in the mask's mmyyyy layout.
    ''' </summary>
    Public Sub mskDtFim_Enter()
        Try
            If mskDtFim.Text = "" Then
                mskDtFim.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the end month of the suspension interval when focus leaves it. Any failure shows a
    ''' message and puts focus back with supVoltaCampo.
    ''' </summary>
    Public Sub mskDtFim_Leave()
        Try
            ' Moving to the suspension checkbox or to Cancel skips validation, so the user can
            ' untick the option or leave without being trapped in an invalid field.
            If Me.Form.ActiveControl6 Is chkRelSuspenso Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdCancela Then
                Exit Sub
            End If
            If Not supValidaCampo(mskDtFim) Then
                Exit Sub
            End If
            ' This guard tests the start field, so an invalid start month also reports "Intervalo
            ' data inválido" from the end field.
            If IsDate6("01/" & Format6(mskdtInicio.FormattedText, "mm/yyyy", 0, 0)) Then
                ' The end month is turned into a yyyymm number and compared with 175301, the same
                ' form as the 01/1753 in the message. For example, mask text 021800 gives 180002,
                ' which passes.
                If CDbl(Format6("01/" & Format6(mskDtFim.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) < 175301 Then
                    supSMsgBox("Fim não pode ser menor que 01/1753 (" & Format6(mskDtFim.Text, "00/0000", 0, 0) & ").", MB_ICONEXCLAMATION)
                    supVoltaCampo(mskDtFim)
                    Exit Sub
                End If
                ' Second test on the same limit: Mid from position 4 of the "00/0000" layout takes
                ' just the four year digits.
                If CDbl(Mid(Format6(mskDtFim.Text, "00/0000", 0, 0), 4)) < 1753 Then
                    supSMsgBox("Fim não pode ser menor que 01/1753 (" & Format6(mskDtFim.Text, "00/0000", 0, 0) & ").", MB_ICONEXCLAMATION)
                    supVoltaCampo(mskDtFim)
                    Exit Sub
                End If
                ' Both sides are set to day 01, so an end in the same month as the start is
                ' allowed. Only an earlier month is rejected.
                If CDate6("01/" & mskDtFim.FormattedText) < CDate6("01/" & mskdtInicio.FormattedText) Then
                    supSMsgBox("Fim (" & mskDtFim.FormattedText & ") não pode ser menor que Início (" & mskdtInicio.FormattedText & ") para o campo Intervalo da Data de Suspensão.", MB_ICONEXCLAMATION)
                    supVoltaCampo(mskDtFim)
                    Exit Sub
                End If
            Else
                supSMsgBox("Intervalo data inválido.", MB_ICONEXCLAMATION)
                supVoltaCampo(mskDtFim)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The start is prefilled only when the suspension report option is ticked (Value 1). Otherwise
    ''' the field stays as it is.
    ''' </summary>
    Public Sub mskdtInicio_Enter()
        Try
            If chkRelSuspenso.Value <> 1 Then
                Exit Sub
            End If
            If mskdtInicio.Text = "" Then
                mskdtInicio.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same range checks as the end field, without the start-before-end test, which runs when the
    ''' end field is left.
    ''' </summary>
    Public Sub mskdtInicio_Leave()
        Try
            ' Leaving for the suspension checkbox skips validation so the option can be switched
            ' off freely.
            If Me.Form.ActiveControl6 Is chkRelSuspenso Then
                Exit Sub
            End If
            If Not supValidaCampo(mskdtInicio) Then
                Exit Sub
            End If
            If IsDate6("01/" & Format6(mskdtInicio.FormattedText, "mm/yyyy", 0, 0)) Then
                If CDbl(Format6("01/" & Format6(mskdtInicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) < 175301 Then
                    supSMsgBox("Início não pode ser menor que 01/1753 (" & Format6(mskdtInicio.Text, "00/0000", 0, 0) & ").", MB_ICONEXCLAMATION)
                    supVoltaCampo(mskdtInicio)
                    Exit Sub
                End If
                If CDbl(Mid(Format6(mskdtInicio.Text, "00/0000", 0, 0), 4)) < 1753 Then
                    supSMsgBox("Início não pode ser menor que 01/1753 (" & Format6(mskdtInicio.Text, "00/0000", 0, 0) & ").", MB_ICONEXCLAMATION)
                    supVoltaCampo(mskdtInicio)
                    Exit Sub
                End If
            Else
                supSMsgBox("Intervalo data inválido.", MB_ICONEXCLAMATION)
                supVoltaCampo(mskdtInicio)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the user editing a cell before the cells it depends on are filled. Column 1 is the
    ''' company and column 3 the line. Each matching test reassigns ColumnIndex, so within a Case
    ''' the last matching test decides. For example, a click on column 7 with company set but line
    ''' empty ends on column 3.
    ''' </summary>
    Public Sub TgrTarifa_Click()
        Try
            Select Case TgrTarifa.ColumnIndex
                ' Column 2 is never edited directly; focus always goes back to column 1.
                Case 2
                    TgrTarifa.ColumnIndex = 1
                Case 3
                    '-> Se linha tiver vazia, então é o mesmo que sair da grid. Se não entra na edição da coluna
                    If glfTarifa(TgrTarifa.RowIndex).campo1 = "" Then
                        TgrTarifa.ColumnIndex = 1
                    End If
                Case 4
                    ' Column 4 always moves to the line column, or to the company when that is
                    ' still empty.
                    TgrTarifa.ColumnIndex = 3
                    If glfTarifa(TgrTarifa.RowIndex).campo1 = "" Then
                        TgrTarifa.ColumnIndex = 1
                    End If

                Case 5, 6, 7, 8, 9, 12
                    If glfTarifa(TgrTarifa.RowIndex).campo1 = "" Then
                        TgrTarifa.ColumnIndex = 1
                    End If
                    If glfTarifa(TgrTarifa.RowIndex).campo3 = "" Then
                        TgrTarifa.ColumnIndex = 3
                    End If
                ' These columns also need the start date in campo9, which is tested last, so a
                ' missing start wins over a missing company or line.
                Case 10, 11
                    If glfTarifa(TgrTarifa.RowIndex).campo1 = "" Then
                        TgrTarifa.ColumnIndex = 1
                    End If
                    If glfTarifa(TgrTarifa.RowIndex).campo3 = "" Then
                        TgrTarifa.ColumnIndex = 3
                    End If
                    If glfTarifa(TgrTarifa.RowIndex).campo9 = "" Then
                        TgrTarifa.ColumnIndex = 9
                    End If
                ' For column 13 the benefit flag in campo12 is tested last. Any value not starting
                ' with "S" sends focus to column 12, even when an earlier test chose another
                ' column.
                Case 13
                    If glfTarifa(TgrTarifa.RowIndex).campo1 = "" Then
                        TgrTarifa.ColumnIndex = 1
                    End If
                    '-> Se Data Inicio for apagado, então quer dizer final de linha tarifa
                    If glfTarifa(TgrTarifa.RowIndex).campo9 = "" Then
                        TgrTarifa.ColumnIndex = 9
                    End If
                    '-> Se Data Fim for apagado, então quer dizer final de linha tarifa
                    If glfTarifa(TgrTarifa.RowIndex).campo12 = "" Then
                        TgrTarifa.ColumnIndex = 12
                    End If
                    If glfTarifa(TgrTarifa.RowIndex).campo3 = "" Then
                        TgrTarifa.ColumnIndex = 3
                    End If
                    '-> Se Tarifa não for Sim, quer dizer que perdeu benefício
                    If UCase(Trim(Mid(glfTarifa(TgrTarifa.RowIndex).campo12, 1, 1))) <> "S" Then
                        TgrTarifa.ColumnIndex = 12
                    End If
                Case 1
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the button inside a grid cell: company and line columns open a lookup filtered by
    ''' glfTeste, and date columns 9 and 11 open a modal calendar. glbParametro and glbParametro1
    ''' pass the filters to ConsultaTabela, and glbdtCalendario carries the date both ways.
    ''' </summary>
    Public Sub TgrTarifa_ButtonClick()
        '------------------------------------------------------------------------------------------------------------------------
        Try
            Select Case TgrTarifa.ColumnIndex
                Case 1   'Empresa
                    glbParametro = glfTeste
                    ConsultaTabela("Empresas de Transporte", "")
                Case 3   'Linha de Transporte
                    glbParametro = glfTeste
                    ' The line lookup is also filtered by the company already chosen in the row;
                    ' an empty company gives Val 0.
                    glbParametro1 = Val(glfTarifa(TgrTarifa.RowIndex).campo1)
                    ConsultaTabela("Linhas de Transporte", "")

                Case 9, 11
                    ' The calendar opens on the row's start date, or on glbDtRef when the start is
                    ' empty. Column 11 opens on campo10 instead.
                    If TgrTarifa.ColumnIndex = 9 Then
                        If glfTarifa(TgrTarifa.RowIndex).campo9 = "" Then
                            glbdtCalendario = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                        Else
                            glbdtCalendario = glfTarifa(TgrTarifa.RowIndex).campo9
                        End If
                    Else
                        glbdtCalendario = glfTarifa(TgrTarifa.RowIndex).campo10
                    End If

                    '-> Utiliza calendário para preencher informação
                    If supAmbienteDesktop() Then
                        glbTopCalendario = CObj(Me.Form).Top + CObj(fratarifa).Top + CObj(TgrTarifa).CellRectTop

                        glbLeftCalendario = CObj(Me.Form).Left + CObj(TgrTarifa).CellRectLeft
                    End If
                    ' Shown modally, so the code below runs only after the calendar closes and has
                    ' written its choice into glbdtCalendario.
                    GPForms.frmCalendario.Show(FORM_MODAL, Nothing)
                    '-> Valida informação do calendário
                    If IsDate6(glbdtCalendario) Then
                        If TgrTarifa.ColumnIndex = 9 Then
                            glfTarifa(TgrTarifa.RowIndex).campo9 = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                            '-> Calcula competência para ser mostrado após a informação
                            If Val(glfTarifa(TgrTarifa.RowIndex).campo10) > 0 Then
                                ' campo11 counts the months from start to end, inclusive. A start
                                ' in month 1 and an end in month 3 of the same year gives DateDiff
                                ' 2, plus 1, so 3. It is recalculated only when the other date is
                                ' present, judged by Val > 0.
                                glfTarifa(TgrTarifa.RowIndex).campo11 = DateDiff6("m", glfTarifa(TgrTarifa.RowIndex).campo9, glfTarifa(TgrTarifa.RowIndex).campo10, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                            End If
                        Else
                            glfTarifa(TgrTarifa.RowIndex).campo10 = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                            '-> Calcula competência para ser mostrado após a informação
                            If Val(glfTarifa(TgrTarifa.RowIndex).campo9) > 0 Then
                                glfTarifa(TgrTarifa.RowIndex).campo11 = DateDiff6("m", glfTarifa(TgrTarifa.RowIndex).campo9, glfTarifa(TgrTarifa.RowIndex).campo10, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                            End If
                        End If
                        ' A valid chosen date is also put in glbItemSelect so the block below
                        ' copies it into the cell and moves on.
                        glbItemSelect = If(IsDate(glbdtCalendario.ToString), CDate(glbdtCalendario.ToString), Nothing)
                        '-> Carrega a linha atual e mostra a informação preenchida
                        TgrTarifa.Refresh(TgrTarifa.RowIndex)
                        ' Row 0 is refreshed as well as the current row, so the first row shows
                        ' current values too.
                        TgrTarifa.Refresh(0)

                    End If
            End Select
            ' A non-empty glbItemSelect is applied to the grid and followed by a TAB to the next
            ' column. It is then reset to Null6 so a later event does not apply it again.
            If glbItemSelect <> "" Then
                supTGItemSelect(TgrTarifa)
                'Envia um tab para ir para a próxima coluna
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
            '------------------------------------------------------------------------------------------------------------------------
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills defaults when focus reaches column 8: an empty campo11 becomes "999". An empty start
    ''' date gets the admission date when that is later than glbDtRef, and glbDtRef otherwise.
    ''' </summary>
    Public Sub TgrTarifa_ColumnChange()
        Try
            If (TgrTarifa.ColumnIndex = 8) AndAlso (glfTarifa(TgrTarifa.RowIndex).campo11 = "") Then
                glfTarifa(TgrTarifa.RowIndex).campo11 = "999"
            End If

            If (TgrTarifa.ColumnIndex = 8) AndAlso (glfTarifa(TgrTarifa.RowIndex).campo9 = "") Then
                ' The admission date is read through glbItemSelect, so this handler also leaves
                ' that global holding the date.
                glbItemSelect = BuscaInformacaoFuncionario(glfcdMatricula, mskSqContrato.Text, "dtAdmissao")
                If CDate6(glbDtRef) < CDate6(glbItemSelect) Then
                    ' The default start is written to the last element of glfTarifa, found by
                    ' UBound6, rather than to the element for RowIndex.
                    glfTarifa(UBound6(glfTarifa, 1)).campo9 = CType(glbItemSelect, String)
                Else
                    glfTarifa(UBound6(glfTarifa, 1)).campo9 = glbDtRef
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region
End Class
