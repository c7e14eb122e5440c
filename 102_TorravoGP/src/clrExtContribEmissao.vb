' Prints a yearly pension-fund contribution statement for each selected employee: twelve monthly
' rows with remuneration, calculation base, contributor and municipality amounts, running year
' values and accumulated balances, then a TOTAL row. Form_Load and Form_Paint set defaults, read
' the company settings and fill the calculation-type list. sbbButtonBar_Imprime drives the run: it
' builds a work table of selected employees, loads the payroll rows, transfers and dependents
' once, and filters those recordsets per employee while walking the ordered employee list.
' Grouping by lotação level and optionally by cargo lives in shared fields (locTabNiveis,
' locIndNivel, the cargo counters and the page and heading flags). Analisar_Quebra_De_Nivel,
' Analisar_Quebra_De_Cargo and the print helpers read and reset these fields, so they must run in
' the order the main loop calls them.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports Torravo.GP.modRotinas

''' <summary>
''' Controller attached to a form through SUControlador; the controls declared at the end are the
''' ones its handlers read and update.
''' </summary>
Public Class clrExtContribEmissao
    Inherits SULibrary.SUControlador

#Region "Controlador"

    'Variáveis Privadas
    Dim dadosSelecaoFuncionario As New Seleciona 'Layout de Selecao

    ''' <summary>
    ''' Set by cmdCancelaProcesso_Click and reset to 0 when printing starts; the employee loop
    ''' itself tests glbRelatorioCancelado, which the same click sets.
    ''' </summary>
    Dim locCancelaProcesso As Short ' Indica se o processo foi cancelado pelo usuário.

    ''' <summary>
    ''' First-paint flag: Form_Load sets it to True and Form_Paint clears it after filling the
    ''' calculation-type list, so the list is built and fully selected only once.
    ''' </summary>
    Dim locPrimeira As Short
    ''' <summary>
    ''' Transfer state that TestaTransferencia fills for the current employee. LocInTransfer holds
    ''' the kind of the last transfer read ("D", "O" or empty). LocDtInicio and LocDtFim, as
    ''' dd/mm/yyyy text, bound the months of the selected year whose payroll rows are counted.
    ''' </summary>
    Dim LocInTransfer As String = ""
    Dim LocDtInicio As String = ""
    Dim LocDtFim As String = ""
    ''' <summary>
    ''' ExtContribuicaoVerbas rows; the print routine opens this only to check that at least one
    ''' verba is configured before doing any other work.
    ''' </summary>
    Dim snpInstalacaoTCEVerbas As VBLibrary.DAORecordset
    ''' <summary>
    ''' Employees to print, one row per contract and fund, in report order; the main loop,
    ''' TestaTransferencia and the break routines all read its current row.
    ''' </summary>
    Dim snpFuncionario As VBLibrary.DAORecordset
    ''' <summary>
    ''' Per-employee, per-cdTipo subset opened from SnpFichaF; ApuraValor reads the amount columns
    ''' from its current row.
    ''' </summary>
    Dim snpficha As VBLibrary.DAORecordset
    Dim locRetorno As Short
    ''' <summary>
    ''' City and branch name filled by BuscaDadosEmpresa; LocCidade is printed in every statement
    ''' header.
    ''' </summary>
    Dim LocCidade As String = ""
    Dim locNmEmpresa As String = ""
    ''' <summary>
    ''' Company setting read by BuscaDadosEmpresa; when it is zero the payroll loops skip rows with
    ''' tpCalculo 6, and any nonzero value keeps them.
    ''' </summary>
    Dim LocNaoTransita13Folha As Short

    ''' <summary>
    ''' x and locCount1 are loop counters shared by several handlers; each handler sets them before
    ''' use and none relies on a value left by another.
    ''' </summary>
    Dim x As Short
    Dim locCount1 As Short
    ''' <summary>
    ''' Edit mask for lotação codes of the chosen organogram; Inicializar_Array_De_Niveis applies it
    ''' when building the printed name of each level.
    ''' </summary>
    Dim LocMascara As String = ""
    Dim loccdOrganograma As Short
    ''' <summary>
    ''' Number of leading characters of cdLotacao that identify a unit at level locTmpOrg. The
    ''' employee query truncates codes to this length, and the control-break walk compares codes on
    ''' the same length.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    ''' <summary>
    ''' locImprimeTotal is set once a statement has been printed and makes the next level total
    ''' start with a blank line. locImprimeCabecalho asks the main loop to print the unit and cargo
    ''' heading again before the next statement.
    ''' </summary>
    Dim locImprimeTotal As Short
    Dim locImprimeCabecalho As Short
    Dim locNivelCabecalho As Short
    ''' <summary>
    ''' Sized per run to 0..locTmpOrg (or 0..1 without grouping). Slot i holds the open unit at
    ''' level i with its employee count, which is added to slot i-1 when that unit closes.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais    'Totais Acumulados (matriz)
    ''' <summary>
    ''' Deepest open slot of locTabNiveis; Analisar_Quebra_De_Nivel moves it up and down as lotação
    ''' units open and close.
    ''' </summary>
    Dim locIndNivel As Short           ' Indice de niveis (matriz)
    Dim locIndAux As Short
    ''' <summary>
    ''' Cargo whose statements are being printed; together with locVlrTotalCargo, the number printed
    ''' for it so far, it is reset by Analisar_Quebra_De_Cargo when the cargo changes.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Raised by level and cargo breaks and consumed by the main loop, which writes a form feed
    ''' before the next statement and then clears it.
    ''' </summary>
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short    ' Identifica se houve quebra de cargo antes da impressão.
    ''' <summary>
    ''' Work buffer for the "N Contribuintes" line built by Imprimir_Totais_Por_Nivel.
    ''' </summary>
    Dim locLinhadetalhe As String = ""
    Dim locLinha As String = ""
    ''' <summary>
    ''' Lotações of the organogram in code order. The main loop walks them forward in step with the
    ''' employee list, so each unit change triggers a level break.
    ''' </summary>
    Dim snpControleQuebra As VBLibrary.DAORecordset
    Dim locSQL As String = ""
    Dim locControle2 'Controle para loops dentro do FOR
    ''' <summary>
    ''' Dependents of every person, loaded once when dependents are requested; SnpDep is the subset
    ''' filtered by the current employee's cdPessoa.
    ''' </summary>
    Dim SnpDependenteF As VBLibrary.DAORecordset
    Dim SnpDep As VBLibrary.DAORecordset
    ''' <summary>
    ''' All payroll rows for the selected employees, types and years, loaded once. Each block of the
    ''' main loop filters it by cdTipo, employee and year, and the result is placed in snpficha.
    ''' </summary>
    Dim SnpFichaF As VBLibrary.DAORecordset
    Dim LocFeriasPagaJuntoFolha
    Dim LocNaoTransitaComplementarFolha
    ''' <summary>
    ''' Company setting read by BuscaDadosEmpresa. When it is false, rescission-month rows with
    ''' tpCalculo 1 are skipped for employees whose rescission falls in dtDe's month.
    ''' </summary>
    Dim LocNaoTransitaRescisao
    ''' <summary>
    ''' Comma-prefixed list of selected calculation-type codes. For example, ticking items 1 and 9
    ''' gives ",1,9", which is appended after "in(0" so the SQL filter becomes in(0,1,9).
    ''' </summary>
    Dim locTpCalculo As String = ""
    ''' <summary>
    ''' Transfers dated in the selected year for the selected employees; SnpTrans is the
    ''' per-employee subset that TestaTransferencia opens.
    ''' </summary>
    Dim SnpTransfF As VBLibrary.DAORecordset
    Dim SnpTrans As VBLibrary.DAORecordset



#Region "Implementação Métodos Privados"

    'IMPLEMENTACAO DOS METODOS PRIVADOS
    '----------------------------------------------------------------------------
    ' Objetivo..: Implementa metodo que analisa quebra dos niveis Lotacao
    '----------------------------------------------------------------------------
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        ' Keeps locTabNiveis as a stack of open units for the lotação row under snpControleQuebra;
        ' the caller passes that row's nrNivel. There are three cases. A deeper level opens a new
        ' slot. The same level with a different code closes the old unit (count rolled up, total
        ' printed) and reuses the slot. A shallower level closes every slot from the deepest down
        ' to that level. Inicializar_Array_De_Niveis stores the slot index as Nivel, so slot index
        ' and level number stay equal while levels arrive one step at a time.
        Dim idxNiv As Short
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            'Inserção de novo nível
            locIndNivel += 1
            ' The new slot takes its code and masked name from the current snpControleQuebra row,
            ' so that row must already be the unit being opened.
            Inicializar_Array_De_Niveis(locIndNivel, False)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            'Nível já existente com outra Lotação
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                ' The closing unit's count is rolled into its parent before it is printed and
                ' cleared, so a parent's total includes every child unit it contained.
                locTabNiveis(locIndNivel - 1).reglidos += locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, False)
            End If
        Else

            'Nível já existente. Zerar variaveis. Zerar níveis abaixo
            For idxNiv = locIndNivel To NivelLido Step -1
                ' Slot 0 is the root and has no parent, so its count is not rolled anywhere.
                If idxNiv > 0 Then

                    locTabNiveis(idxNiv - 1).reglidos += locTabNiveis(idxNiv).reglidos

                End If

                ' Each closed slot prints its total before it is reset; Imprimir_Totais_Por_Nivel
                ' skips levels deeper than the totalization level and slots with no employees.
                Imprimir_Totais_Por_Nivel(idxNiv)
                ' Slots deeper than the level read are emptied. The slot for the level read is
                ' reloaded from the current lotação row, because a new unit starts there.
                If idxNiv > NivelLido Then
                    Inicializar_Array_De_Niveis(idxNiv, True)
                Else
                    Inicializar_Array_De_Niveis(idxNiv, False)
                End If
            Next

            ' After the Step -1 loop idxNiv equals NivelLido - 1, so the top becomes NivelLido.
            ' Example: top 3 and level 1 read: slots 3 and 2 are printed and emptied, slot 1 is
            ' printed and reloaded, idxNiv ends at 0 and locIndNivel becomes 1. With level 0 the
            ' loop ends at -1 and the top is set to 0.
            locIndNivel = If(idxNiv >= 0, idxNiv + 1, 0)
        End If

    End Sub 'Analisar_Quebra_De_Nivel

    ''' <summary>
    ''' Returns the signed amount of one payroll row. inOperacao "-" starts the sign as minus; any
    ''' other value, or null, starts it as plus. Unless inRetificacao is "B", the category then
    ''' adjusts the sign. For "P" and "V", rectification "D" flips it and any other value forces
    ''' minus. For "D", rectification "C" flips it and any other value forces plus. The amount is
    ''' VlMensal when inValor is "M" and VlIntegral otherwise, taken from the current row of
    ''' snpficha, so snpficha must sit on the row being valued.
    ''' </summary>
    Private Function ApuraValor(ByVal pVlMensal, ByVal pVlIntegral, ByVal pTpCategoria, ByVal pInRetificacao, ByVal pInOperacao, ByVal pInValor) As Double
        Dim locSinal As New VB6FixedString(1)
        Dim locValor As Double = 0
        ApuraValor = 0
        locSinal.Value = "+"
        If Not IsNull(pInOperacao) Then
            If pInOperacao = "-" Then
                locSinal.Value = "-"
            End If
        End If
        If pInRetificacao <> "B" Then
            If pTpCategoria = "P" Then
                If pInRetificacao = "D" Then
                    If locSinal.Value = "-" Then
                        locSinal.Value = "+"
                    Else
                        locSinal.Value = "-"
                    End If
                Else
                    If locSinal.Value = "+" Then
                        locSinal.Value = "-"
                    End If
                End If
            ElseIf pTpCategoria = "D" Then
                If pInRetificacao = "C" Then
                    If locSinal.Value = "+" Then
                        locSinal.Value = "-"
                    Else
                        locSinal.Value = "+"
                    End If
                Else
                    If locSinal.Value = "-" Then
                        locSinal.Value = "+"
                    End If
                End If
            ElseIf pTpCategoria = "V" Then
                If pInRetificacao = "D" Then
                    If locSinal.Value = "-" Then
                        locSinal.Value = "+"
                    Else
                        locSinal.Value = "-"
                    End If
                Else
                    If locSinal.Value = "+" Then
                        locSinal.Value = "-"
                    End If
                End If
            End If
        End If
        ' Example: inOperacao "+", category "P", rectification "D", inValor "M", VlMensal 100. The
        ' sign flips to minus and the result is -100. Category "D" with rectification "C" also
        ' gives -100; category "D" with any other rectification gives +100.
        If locSinal.Value = "-" Then
            If pInValor = "M" Then
                locValor = locValor - snpficha("VlMensal").Value
            Else
                locValor = locValor - snpficha("VlIntegral").Value
            End If
        Else
            If pInValor = "M" Then
                locValor = locValor + snpficha("VlMensal").Value
            Else
                locValor = locValor + snpficha("VlIntegral").Value
            End If
        End If
        ' The result may be negative. Callers add it into monthly buckets, and the month loop of
        ' sbbButtonBar_Imprime later clamps negative remuneration and base values to zero.
        ApuraValor = locValor
        If locValor < 0 Then
            locValor = 0
        End If
    End Function

    '------------------------------------------------------------------------
    ' Funcao.....: BuscaDadosEmpresa
    ' Objetivo...: Buscar dados da filial que está relacionada com o 
    '              funcionário
    '------------------------------------------------------------------------
    Private Sub BuscaDadosEmpresa(ByVal PFilial)

        ' Loads the settings the print run depends on: the city and name of branch PFilial, then
        ' the flags from Instalacao13Salario, InstalacaoRescisao and InstalacaoFerias. Each later
        ' query is nested inside the success test of the one before, so one failed query stops
        ' every setting after it from being read.
        Dim snpDadosFilial As VBLibrary.DAORecordset

        ' Filial is filtered by code while Empresa is joined without a condition; TOP 1 keeps a
        ' single combined row.
        glbSQL = "SELECT TOP 1 Empresa.NrInscricao as NrInscricaoEmpresa, Filial.NrInscricao as NrInscricaoFilial, "
        glbSQL = glbSQL & "Filial.CdPais, Filial.CdUF, Filial.cdMunicipio, Filial.CdLogradouro, Filial.NmFilial, Filial.NrFone, Empresa.TpInscricao "
        glbSQL = glbSQL & "FROM Filial, Empresa WHERE Filial.CdFilial = " & PFilial

        ' If the branch query fails, the pointer is restored and none of the settings are read.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CShort(2), glbPlataforma, snpDadosFilial) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


        ' When no branch matches, LocCidade and locNmEmpresa keep their previous values, and the
        ' settings below are still read.
        If Not snpDadosFilial.EOF Then
            LocCidade = ProcuraMunicipio(snpDadosFilial("cdPais").Value, snpDadosFilial("cdUF").Value, snpDadosFilial("cdMunicipio").Value)
            locNmEmpresa = snpDadosFilial("NmFilial").Value

        End If
        snpDadosFilial.Close()

        ' Reset before the query, so an empty Instalacao13Salario leaves 0 and the print loops
        ' skip tpCalculo 6 rows.
        LocNaoTransita13Folha = 0
        glbSQL = "Select * from Instalacao13Salario "
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CShort(2), glbPlataforma, snpDadosFilial)) = 0 Then
            If Not snpDadosFilial.EOF Then
                LocNaoTransita13Folha = snpDadosFilial("inNaoTransita13Folha").Value

            End If
            snpDadosFilial.Close()

            LocNaoTransitaRescisao = False
            glbSQL = "Select * from InstalacaoRescisao "
            ' This query and the next use the overload without an output recordset and read their
            ' result from the shared glbSnapShot.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    LocNaoTransitaRescisao = glbSnapShot("inNaoTransitaRescFolha").Value

                End If
                glbSnapShot.Close()

                LocFeriasPagaJuntoFolha = ""
                glbSQL = "Select * from InstalacaoFerias "
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)) = 0 Then
                    If Not glbSnapShot.EOF Then
                        LocFeriasPagaJuntoFolha = glbSnapShot("InPagtoFolha").Value

                    End If
                    glbSnapShot.Close()
                End If

            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs only the standard field validation. The checkbox value is read later by
    ''' sbbButtonBar_Imprime to decide whether dependents are loaded and printed in each statement.
    ''' </summary>
    Public Sub chkDependente_Leave()
        Try

            '----------------------------------------------------
            'Verifica Preenchimento
            '----------------------------------------------------
            If supValidaCampo(chkDependente) = 0 Then
                Exit Sub
            End If



        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub 'chkDependente_LostFocus


    '----------------------------------------------------------------
    ' Objetivo...: Retira ou coloca selecao em todos
    '----------------------------------------------------------------
    Public Sub lstSelecao_DblClick()

        ' Double-click toggles the whole list. chkTodos, kept hidden by Form_Load, records whether
        ' everything is currently selected; it is flipped, and every item is set to match it.
        Try

            If chkTodos.Value = 1 Then
                chkTodos.Value = 0
                For x = 0 To lstSelecao.ListCount - 1
                    lstSelecao.Selected(x) = False
                Next x
            Else
                chkTodos.Value = 1
                For x = 0 To lstSelecao.ListCount - 1
                    lstSelecao.Selected(x) = True
                Next x
            End If

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub 'lstSelecao_DblClick


    ''' <summary>
    ''' Resynchronises chkTodos after the user leaves the list: it becomes 1 only when every item is
    ''' selected, so the next double-click clears them all.
    ''' </summary>
    Public Sub lstSelecao_Leave()

        Try

            'Verifica se Ordem Classificação está preenchida
            If Not supValidaCampo(lstSelecao) Then
                Exit Sub
            End If

            locCount1 = 0
            For x = 0 To lstSelecao.ListCount - 1
                If lstSelecao.Selected(x) Then
                    locCount1 += 1
                End If
            Next x

            If locCount1 = lstSelecao.ListCount Then
                chkTodos.Value = 1
            Else
                chkTodos.Value = 0
            End If

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub 'lstSelecao_Leave

    ' FUNDO PREVIDENCIA 

    Public Sub mskcdFundoPrevidencia_ButtonClick()

        ' Opens the shared lookup grid for pension fund types. The lookup is configured entirely
        ' through globals: title, table, column names and widths, returned column, ordered SQL and
        ' connection. supConsultaTabela leaves the chosen code in glbItemSelect, empty when
        ' nothing was picked.
        Try

            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Fundo de Previdência"
            glbNomeTabela = "TipoFundoPrevidencia"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[cdFundoPrevidencia]" &
                       "[dsFundoPrevidencia]"
            glbTamanhoColunas = "7 50"
            glbRetorno = "cdFundoPrevidencia"
            glbSQL = "SELECT * FROM TipoFundoPrevidencia"
            glbSQL = glbSQL & " ORDER BY cdFundoPrevidencia "

            ' Platform 1 passes the database name and any other platform passes the ODBC connect
            ' string; the other global is cleared.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)
            ' A chosen code is written to the field together with its description; otherwise focus
            ' goes back to the field.
            If glbItemSelect <> "" Then
                mskcdFundoPrevidencia.Text = glbItemSelect
                mskcdFundoPrevidencia.Description = BuscaDescricao("TipoFundoPrevidencia", glbItemSelect, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
            Else
                supVoltaCampo(mskcdFundoPrevidencia)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' No key is handled here; the Select Case has no branches, so every key passes through
    ''' unchanged.
    ''' </summary>
    Public Sub mskcdFundoPrevidencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            Select Case KeyCode
            End Select

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub mskcdFundoPrevidencia_Leave()

        Try

            ' Nothing is checked while the field is still the active control.
            If MyBase.Form.ActiveControl6 Is mskcdFundoPrevidencia Then
                Exit Sub
            End If

            If Not supValidaCampo(mskcdFundoPrevidencia) Then
                Exit Sub
            End If


            '----------------------------------------------------
            'Verifica Preenchimento
            ' Atualiza Descricao do Fundo de previdencia na Tela
            '----------------------------------------------------
            If Val(mskcdFundoPrevidencia.Text) = 0 Then
                mskcdFundoPrevidencia.Text = "0"
                mskcdFundoPrevidencia.Description = "Todos"
            Else
                mskcdFundoPrevidencia.Description = BuscaDescricao("TipoFundoPrevidencia", mskcdFundoPrevidencia.Text, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
                If mskcdFundoPrevidencia.Description = "" Then
                    supSMsgBox("Tipo de Fundo Previdência nao cadastrado!", 64)
                    supVoltaCampo(mskcdFundoPrevidencia)
                End If
            End If



        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Routes extra button-bar buttons by key. Only "Seleciona" is handled, and it opens the
    ''' employee selection. Errors here are shown as a translated message instead of going through
    ''' supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch objError As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Sets both cancel flags. The print loop tests glbRelatorioCancelado after DoEvents6 lets this
    ''' click run; it then leaves the employee loop and still prints the closing totals.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()

        Try

            'Define que o processo será interrompido
            locCancelaProcesso = True
            glbRelatorioCancelado = True

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub 'cmdCancelaProcesso_Click

    ''' <summary>
    ''' While printing, the pointer is an hourglass; hovering over the cancel button restores the
    ''' normal pointer and gives the button focus.
    ''' </summary>
    Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, _
                                            ByRef Shift As Short, _
                                            ByRef x As Single, _
                                            ByRef Y As Single)

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(cmdCancelaProcesso)


        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub 'cmdCancelaProcesso_MouseMove


#End Region

#Region "Imprimir"

    ''' <summary>
    ''' Builds and prints the statements. It collects the selected types and defaults dtAte, then
    ''' disables the buttons and shows progress. It checks the verba table, resolves organogram,
    ''' mask and grouping depth, creates the work table and queries the employees. After starting
    ''' the report, it loads dependents, payroll rows, transfers and lotações. It loops over
    ''' employees computing twelve months each with level and cargo breaks, forces the final breaks
    ''' and closes the report. Sair_Rotina restores the buttons and progress panel.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        On Error GoTo Trata_Erro

        ' Declaração de Variáveis
        Dim locLinha As New VB6FixedString(182)
        Dim LocValorComplemento As String = ""
        ' Static arrays keep their storage between calls but are cleared at the start of each
        ' employee. locVlMensalGeral feeds the TOTAL row: slot 1 is remuneration, 2 the base, 3
        ' and 4 the contributor month sum and latest running year value, 6 and 7 the same for the
        ' municipality, 9 the sum of monthly totals and 10 the latest positive running total.
        Static locVlMensalGeral(11) As Double
        Static locVlBaseCalculo(12) As Double
        Static locVlBaseSaldo(12) As Double
        Static locVlBaseAcumulado(12) As Double
        Static locBaseMensal(12) As Double
        ' Per-month complement text printed in the % columns for the contributor and municipality,
        ' as 8-character fixed strings indexed 0..12.
        Static locValComplexanoSaldo() As modFixedString.VB6FixedString_8 = VB6ArrayMethods.CreateArray6(Of modFixedString.VB6FixedString_8)(0, 12)
        Static locVlValorAcumulado(12) As Double
        Static locVlValorAcumuladoGeral(12) As Double
        Static locValComplextoAcumulado() As modFixedString.VB6FixedString_8 = VB6ArrayMethods.CreateArray6(Of modFixedString.VB6FixedString_8)(0, 12)
        Static locBaseAnual(12) As Double
        Static locVlValorSaldo(12) As Double

        Dim locMesCompet As Short
        Dim locTmpOrg As Short
        Dim locQtReg As Double
        Dim locPontoCrescimento As Double

        locTpCalculo = ""
        For locCount1 = 0 To lstSelecao.ListCount - 1
            If lstSelecao.Selected(locCount1) Then

                ' The code is the first character of the item text, which Form_Paint builds as
                ' "code - description"; CShort turns it into the number appended to the list.
                locTpCalculo += "," & CShort(Mid(lstSelecao.List(locCount1), 1, 1))

            End If
        Next locCount1

        ' With nothing selected, the routine warns, returns focus to the list and stops before any
        ' button or panel state changes.
        If locTpCalculo = "" Then
            supSMsgBox("Falta seleciona tipo cálculo", 48)
            supVoltaCampo(lstSelecao)
            Exit Sub
        End If

        ' An empty or invalid dtAte becomes the last day of dtDe's month. The code takes the first
        ' of that month, adds one month and subtracts one day, so a dtDe in March gives the last
        ' day of March.
        If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
            'PEGAR O MES ANTERIOR
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)))
        End If


        On Error GoTo Trata_Erro
        ' The buttons stay disabled for the whole run; Sair_Rotina and the error handler enable
        ' them again.
        sbbButtonBar.Buttons("Imprime").Enabled = False
        sbbButtonBar.Buttons("Seleciona").Enabled = False
        sbbButtonBar.Buttons("Limpa").Enabled = False
        locQtReg = 0
        'Incializando o Aviso da Tela
        If supAmbienteDesktop() Then
            pnlAviso.FloodPercent = 0
            pnlAviso.FloodShowPct = True
            pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssFloodLeftToRight
            pnlAviso.Visible = True

        End If

        cmdCancelaProcesso.Visible = True

        Dim locVlTotalGeral As Double ' CALCULA O TOTAL MENSAL DOS VALORES
        Dim locVlAcumContribuinte As Double ' ACUMULADO DO CONTRIBUINTE
        Dim locVlAcumMunicipio As Double ' ACUMULADO DO MUNICIPIO
        Dim LocVlTotalGeralVariavel As Double ' TOTAL ACUMULADO ANUALMENTE
        Dim workFichaFinanceira As String

        'Inicializando acumulados
        locVlAcumContribuinte = 0
        locVlAcumMunicipio = 0
        LocVlTotalGeralVariavel = 0

        If supAmbienteDesktop() Then
            pnlAviso.FloodColor = Color.Blue
            pnlAviso.ForeColor = Color.Blue
            pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Incializar Variáveis
        locCancelaProcesso = 0

        'Buscar Verbas
        glbSQL = "SELECT * FROM ExtContribuicaoVerbas"

        ' The verba table is only tested for rows here; the payroll queries join it again by
        ' cdVerba.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoTCEVerbas) Then
            GoTo Fecha_Recordsets
        End If

        If snpInstalacaoTCEVerbas.EOF Then
            supSMsgBox("Falta informar as Verbas para o Relatório", 48)
            snpInstalacaoTCEVerbas.Close()
            GoTo Sair_Rotina
        Else
            snpInstalacaoTCEVerbas.Close()

            'Habilitar O botao de Cancela Texto
            cmdCancelaProcesso.Visible = True

            ' Organogram 0 means none was chosen, and the main organogram is used instead.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

            End If
            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' locTmpOrg is the deeper of the totalization and page-break levels, so 2 and 3 give
            ' 3. It sizes locTabNiveis and limits which lotações are walked; 0 means no level
            ' grouping.
            locTmpOrg = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            LocTamanhoMascara = 0
            If locTmpOrg > 0 Then
                ' Length of a lotação code formatted through level locTmpOrg; cdLotacao values are
                ' truncated to this many leading characters.
                LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locTmpOrg))

            End If

            ' Inicialmente cria a tabela de trabalho (chamada de work por convenção).
            Dim workFuncionario : workFuncionario = "Funcionario"

            ' The work table name is "Work" plus Timer6 formatted to six digits.
            ' subTabWorkFuncionarioCriacao fills it from the selection, and later queries test
            ' membership in it with EXISTS.
            workFuncionario = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(workFuncionario, dadosSelecaoFuncionario, False, False, False)

            ' Movimentação (Ficha Financeira).


            glbSQL = "SELECT DISTINCT Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.CdFilial, Pessoa.nmFuncionario, Pessoa.cdPessoa,HistoricoFundoPrevidencia.cdFundoPrevidencia, "
            glbSQL = glbSQL & " Funcionario.dtAdmissao, Funcionario.dtCalcRescisao, Funcionario.CdLocal, Funcionario.CdCargo, Funcionario.cdVinculoEmpregaticio, Lotacao.cdOrganograma "
            ' With a grouping level chosen, each employee's unit code is truncated so employees of
            ' sub-units fall under their level-locTmpOrg ancestor.
            If locTmpOrg > 0 Then
                glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as cdLotacao  "
            Else
                glbSQL = glbSQL & ", Lotacao.cdLotacao "
            End If
            glbSQL = glbSQL & " FROM Funcionario, FichaFinanceira, Pessoa, lotacao, ExtContribuicaoVerbas, TipoFundoPrevidencia, HistoricoFundoPrevidencia "
            glbSQL = glbSQL & " WHERE (Lotacao.CdLocal = Funcionario.CdLocal) " & _
                      " AND (Funcionario.CdMatricula = FichaFinanceira.CdMatricula) " & _
                      " AND (Funcionario.sqcontrato = FichaFinanceira.Sqcontrato) "

            glbSQL = glbSQL & " AND (funcionario.cdPessoa = Pessoa.cdPessoa) "

            glbSQL = glbSQL & " AND (FichaFinanceira.CdVerba = ExtContribuicaoVerbas.cdVerba) "
            ' The filter starts with in(0 and appends each selected code, so code 0 is included in
            ' every run.
            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo in(0"
            For locCount1 = 0 To lstSelecao.ListCount - 1
                If lstSelecao.Selected(locCount1) Then
                    glbSQL = glbSQL & "," & CShort(Mid(lstSelecao.List(locCount1), 1, 1))
                End If
            Next locCount1
            glbSQL = glbSQL & "))"
            glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
            ' Competence years up to and including the year typed in mskDtMov; earlier years feed
            ' the opening balances.
            glbSQL = glbSQL & " AND (YEAR(FichaFinanceira.dtCompetencia) < " & CStr(CDbl(mskDtMov.Text) + 1) & ")"
            glbSQL = glbSQL & " and (FichaFinanceira.sqHabilitacao > 0) "
            glbSQL = glbSQL & " AND (Funcionario.InContribuiFundoPrev <> False) "

            glbSQL = glbSQL & " AND (Funcionario.CdMatricula = HistoricoFundoPrevidencia.CdMatricula) " & _
                      " AND (Funcionario.sqcontrato = HistoricoFundoPrevidencia.Sqcontrato) "
            glbSQL = glbSQL & " AND (TipoFundoPrevidencia.cdFundoPrevidencia = HistoricoFundoPrevidencia.cdFundoPrevidencia) "

            If Val(mskcdFundoPrevidencia.Text) > 0 Then

                glbSQL = glbSQL & " AND (TipoFundoPrevidencia.cdFundoPrevidencia = " & Val(mskcdFundoPrevidencia.Text) & ") "
            End If

            ' Complementa o SQL com a seleção de funcionários
            glbSQL = glbSQL & funSQLSelecao(workFuncionario, dadosSelecaoFuncionario)

            ' VAI ORDENAR COM BASE NA SELEÇÃO COM RELAÇÃO  NO CAMPO TPSEQCARGOLOTACAO
            glbSQL = glbSQL & " ORDER BY "
            ' With both flags set, cargo sorts first, so each cargo's statements are grouped and
            ' the lotação walk restarts for every cargo.
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                glbSQL = glbSQL & "funcionario.CdCargo,"
            End If
            If locTmpOrg > 0 Then

                glbSQL = glbSQL & "left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "

            Else
                glbSQL = glbSQL & "Lotacao.cdLotacao, "

            End If
            ' inOrdemClass "A" orders by name; any other value orders by registration and
            ' contract.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " Pessoa.nmFuncionario, HistoricoFundoPrevidencia.cdFundoPrevidencia "
            Else
                glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato, HistoricoFundoPrevidencia.cdFundoPrevidencia "
            End If
            If workFuncionario <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(workFuncionario, glbSQL)

            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CShort(2), glbPlataforma, snpFuncionario) Then
                GoTo Fecha_Recordsets
            End If

            ' Progress step per employee is 100 / count, so 200 employees give 0.5 points each. An
            ' empty result leaves the step at 0.
            If snpFuncionario.RecordCount > 0 Then
                locPontoCrescimento = 100 / snpFuncionario.RecordCount
            End If

            cmdCancelaProcesso.Visible = True
            If supAmbienteDesktop() Then
                pnlAviso.ForeColor = Color.Blue
                pnlAviso.FloodPercent = 0
            End If
            locQtReg = 0
            cmdCancelaProcesso.Visible = True


            ' The report is configured and started only when at least one employee was found.
            If Not snpFuncionario.EOF Then

                Dim glbTelaPrevia As String = "C"
                Dim glbSequenciaColunas As Short = 0
                Dim glbNomeArquivoEnviado As String = "excon@@@.rel"
                Dim glbQuantidadeLinhas As Short = -1
                Dim iniciaImpressao As Short = -1
                Dim glbTamanhoArquivo As Short = 1

                supParametrosConfiguracaoRelatorio(glbTelaPrevia, _
                                                   glbSequenciaColunas, _
                                                   glbNomeArquivoEnviado, _
                                                   glbQuantidadeLinhas, _
                                                   iniciaImpressao, _
                                                   glbTamanhoArquivo)

                frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

                ' The report title shows, in upper case, the fund description of the first
                ' employee row.
                locLinha.Value = UCase(BuscaDescricao("TipoFundoPrevidencia", snpFuncionario("cdFundoPrevidencia").Value, "cdFundoPrevidencia", "dsFundoPrevidencia", ""))
                ' If the report cannot be started, the employee recordset is closed and the run
                ' ends through Sair_Rotina.
                If supInicializaRelatorio(227, "<@" & glbNomeEmpresa & "@><@EXTRATO DO REGISTRO DAS CONTRIBUIÇÕES AO: " & _
                                          UCase(locLinha.Value) & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) = False Then
                    snpFuncionario.Close()
                    GoTo Sair_Rotina
                End If

            End If
            Abre_DataBaseFilter()

            ' Dependents are loaded once for everybody. Platform 2 reads through glbDataBaseFilter
            ' with its own options; other platforms read through the ODBC connection.
            If chkDependente.Value <> 0 Then


                glbSQL = "Select distinct Dependente.cdPessoa,dependente.cdpessoadependente,Pessoa.DtNascimento, Pessoa.nmFuncionario NmPessoa "
                glbSQL = glbSQL + " from Dependente, Pessoa"
                glbSQL = glbSQL + " where dependente.cdpessoadependente = pessoa.cdPessoa"
                If glbPlataforma = 2 Then
                    If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, 1, glbPlataforma, SnpDependenteF) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                Else
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpDependenteF) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                End If

            End If

            ' Seleciona Ficha Financeira
            glbSQL = "SELECT distinct FichaFinanceira.CdMatricula,fichaFinanceira.sqContrato,FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo, FichaFinanceira.cdVerba, FichaFinanceira.vlMensal, FichaFinanceira.vlIntegral, FichaFinanceira.inRetificacao, FichaFinanceira.vlComplemento,Verba.tpCategoria, ExtContribuicaoVerbas.inOperacao, ExtContribuicaoVerbas.inValor, ExtContribuicaoVerbas.cdTipo, ExtContribuicaoVerbas.inDecimo "
            ' One query returns the payroll rows of the configured verbas and selected types up to
            ' the selected year. The EXISTS on the work table limits it to the selected employees,
            ' and the per-employee split happens later with Filter.
            glbSQL = glbSQL & " FROM FichaFinanceira, Verba, ExtContribuicaoVerbas "
            glbSQL = glbSQL & " Where (FichaFinanceira.cdVerba = ExtContribuicaoVerbas.CdVerba) "

            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo in(0" & locTpCalculo
            glbSQL = glbSQL & "))"

            glbSQL = glbSQL & " and (FichaFinanceira.sqHabilitacao > 0) "
            glbSQL = glbSQL & " and (Verba.cdVerba = FichaFinanceira.cdVerba) "
            glbSQL = glbSQL & " and (YEAR(FichaFinanceira.dtCompetencia) < " & CStr(CDbl(mskDtMov.Text) + 1) & ")"
            glbSQL = glbSQL & " AND EXISTS( "
            glbSQL = glbSQL & "     select cdmatricula from " & workFuncionario & " as FF "
            glbSQL = glbSQL & "            where FF.cdmatricula = FichaFinanceira.CdMatricula"
            glbSQL = glbSQL & "              and   FF.sqcontrato = FichaFinanceira.sqContrato"
            glbSQL = glbSQL & ")"
            If glbPlataforma = 2 Then
                If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, 1, glbPlataforma, SnpFichaF) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            Else
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpFichaF) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If
            ' Transfers dated in the selected year where cdEmpresaTransf differs from the current
            ' company and TpTransferencia is "E", limited to the selected employees.
            glbSQL = "SELECT  CdMatricula,sqContrato,DtTransferencia, inTransferencia "
            glbSQL = glbSQL & " FROM HistoricoLotacao "

            glbSQL = glbSQL & " WHERE Year(HistoricoLotacao.dtTransferencia) = " & Val(mskDtMov.Text)
            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""

            glbSQL = glbSQL & " AND EXISTS( "
            glbSQL = glbSQL & "     select cdmatricula from " & workFuncionario & " as FF "
            glbSQL = glbSQL & "            where FF.cdmatricula = HistoricoLotacao.CdMatricula"
            glbSQL = glbSQL & "              and   FF.sqcontrato = HistoricoLotacao.sqContrato"
            glbSQL = glbSQL & ")"
            If glbPlataforma = 2 Then
                If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, 1, glbPlataforma, SnpTransfF) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            Else
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpTransfF) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            ' Inicializar Controle de Quebra
            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            ' Lotações are limited to levels up to locTmpOrg and ordered by code, matching the
            ' employee ordering, so a single forward pass over both recordsets stays in step.
            If locTmpOrg > 0 Then
                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locTmpOrg
            End If
            glbSQL = glbSQL & " order by Lotacao.CdLotacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpControleQuebra) Then
                Exit Sub
            End If

            ' Without lotações no grouping is possible; the message is shown and both open
            ' recordsets are closed.
            If snpControleQuebra.EOF Then
                snpControleQuebra.Close()
                supSMsgBox("Não existe Lotação para Classificação", 48)

                GoTo Fecha_Recordsets
            End If

            ' Inicializa o controle de niveis de Lotacao

            If locTmpOrg > 0 Then
                ' Slots 0..locTmpOrg are allocated; with no grouping level, two slots are
                ' allocated.
                VB6ArrayMethods.Redim6(locTabNiveis, 0, locTmpOrg)
            Else
                VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
            End If
            ' Slot 0 is the root: level 0, empty code and zero count.
            locTabNiveis(0).Nivel = 0
            locTabNiveis(0).cdLotacao = ""
            locTabNiveis(0).ValAnt = 0
            locTabNiveis(0).ValAtu = 0
            locTabNiveis(0).valor1 = 0
            locTabNiveis(0).reglidos = 0

            locCdCargoAnterior = 0
            locVlrTotalCargo = 0

            locIndNivel = 0

            ' Counts the first employee, so the form-feed test in the loop skips it.
            locQtReg = locQtReg + 1
            ' Opens the level of the first lotação row before any employee is read.
            Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                ' Seeds the current cargo from the first employee. Nothing is printed because
                ' locVlrTotalCargo is still 0.
                Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
            End If

            ' Ler Arquivo de Funcionario
            While snpFuncionario.EOF = False

                ' Every monthly bucket and the three running totals are cleared for the new
                ' employee.
                For locMesCompet = 1 To 11
                    locVlMensalGeral(locMesCompet) = 0
                Next locMesCompet
                For locMesCompet = 1 To 12
                    locVlBaseCalculo(locMesCompet) = 0
                    locVlBaseSaldo(locMesCompet) = 0
                    locVlBaseAcumulado(locMesCompet) = 0
                    locBaseMensal(locMesCompet) = 0
                    locVlValorAcumulado(locMesCompet) = 0
                    locVlValorAcumuladoGeral(locMesCompet) = 0
                    locBaseAnual(locMesCompet) = 0
                    locVlValorSaldo(locMesCompet) = 0

                    locValComplexanoSaldo(locMesCompet).Value = ""
                    locValComplextoAcumulado(locMesCompet).Value = ""
                Next locMesCompet
                locVlAcumContribuinte = 0
                locVlAcumMunicipio = 0
                LocVlTotalGeralVariavel = 0


                'Buscar dados da Ficha Financeira

                locVlTotalGeral = 0

                'TESTA TRANSFERENCIA
                Call TestaTransferencia()
                ' TestaTransferencia has just set this employee's month window. The rows are split
                ' into six blocks by cdTipo and year. cdTipo 9 and 10 in the year give
                ' remuneration and base per month. cdTipo 15 and 16 before the year give the
                ' contributor and municipality opening balances. cdTipo 15 and 16 in the year give
                ' the monthly contributions with their complement text.
                If Not SnpFichaF.EOF Then
                    glbSQL = " cdTipo = 9  "
                    glbSQL = glbSQL & " and CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " and YEAR(dtCompetencia) = " & Val(mskDtMov.Text)
                    ' Filter plus OpenRecordset builds the subset for cdTipo 9 in the selected
                    ' year; MoveLast then MoveFirst populates it fully before reading.
                    SnpFichaF.Filter = glbSQL

                    snpficha = SnpFichaF.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                    If Not snpficha.EOF Then
                        snpficha.MoveLast(0)
                        snpficha.MoveFirst()
                    End If
                    While snpficha.EOF = False
                        'TESTA QUEM TRANFERENCIA DENTRO DO PERIODO
                        locMesCompet = Month(CDate(snpficha("DtCompetencia").Value))

                        ' Applies the month window from TestaTransferencia: with a transfer in the
                        ' selected year, months before LocDtInicio's month or after LocDtFim's
                        ' month are skipped. Example: a "D" transfer on 1 July sets LocDtFim to 30
                        ' June, so months 7 to 12 are dropped.
                        If LocInTransfer = "D" Then
                            If Year(CDate6(LocDtInicio)) = CDbl(mskDtMov.Text) Then
                                'Ao longo do ano. Pegar para somar.
                                If locMesCompet < Month(CDate6(LocDtInicio)) Then
                                    GoTo funct
                                ElseIf locMesCompet > Month(CDate6(LocDtFim)) Then
                                    GoTo funct
                                End If
                            End If

                        ElseIf LocInTransfer = "O" Then

                            If Year(CDate6(LocDtInicio)) = CDbl(mskDtMov.Text) Then
                                'Ao longo do ano. Pegar para somar.
                                If locMesCompet < Month(CDate6(LocDtInicio)) Then
                                    GoTo funct
                                ElseIf locMesCompet > Month(CDate6(LocDtFim)) Then
                                    GoTo funct
                                End If
                            End If
                        End If

                        'RESCISAO
                        If InStr(1, locTpCalculo, "9", CompareMethod.Text) > 0 Then
                            ' Runs only when type 9 is selected and the employee's rescission
                            ' month equals dtDe's month. Unless LocNaoTransitaRescisao is set,
                            ' rows with tpCalculo 1 are then skipped.
                            If IsDate6(snpFuncionario("dtCalcRescisao").Value) Then
                                'Se os meses filtrados da Rescisao forem iguais
                                If Format6(CDate6(snpFuncionario("dtCalcRescisao").Value), "yyyymm", 0, 0) = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyymm", 0, 0) Then
                                    'Se estive marcado..., nao ler a verba da RESCISAO.
                                    If Not LocNaoTransitaRescisao Then
                                        If snpficha("tpCalculo").Value = 1 Then
                                            GoTo funct
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        'Se estive marcado..., nao ler as verba 13
                        If LocNaoTransita13Folha Then
                        ElseIf snpficha("tpCalculo").Value = 6 Then
                            ' Rows with tpCalculo 6 are skipped unless LocNaoTransita13Folha is
                            ' nonzero.
                            GoTo funct
                        End If

                        ' ApuraValor reads the amounts from snpficha, which is positioned on this
                        ' row.
                        locVlBaseCalculo(locMesCompet) += ApuraValor(snpficha("VlMensal").Value, snpficha("VlIntegral").Value, snpficha("TpCategoria").Value, snpficha("inRetificacao").Value, snpficha("inOperacao").Value, snpficha("InValor").Value)
                        ' locVlTotalGeral is only tested against zero after the six blocks, to
                        ' skip employees with nothing to print; it is never printed.
                        locVlTotalGeral += locVlBaseCalculo(locMesCompet)
funct:
                        snpficha.MoveNext()
                    End While
                    snpficha.Close()

                    ' cdTipo 10 in the selected year: calculation base per month, with the same
                    ' month-window, rescission and tpCalculo 6 rules.
                    glbSQL = " cdTipo = 10 "
                    glbSQL = glbSQL & " and CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " and YEAR(dtCompetencia) = " & Val(mskDtMov.Text)
                    SnpFichaF.Filter = glbSQL
                    snpficha = SnpFichaF.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                    If Not snpficha.EOF Then
                        snpficha.MoveLast(0)
                        snpficha.MoveFirst()
                    End If
                    While snpficha.EOF = False
                        'TESTA QUEM TRANFERENCIA DENTRO DO PERIODO
                        locMesCompet = Month(CDate(snpficha("DtCompetencia").Value))

                        If LocInTransfer = "D" Then
                            If Year(CDate6(LocDtInicio)) = CDbl(mskDtMov.Text) Then
                                'Ao longo do ano. Pegar para somar.
                                If locMesCompet < Month(CDate6(LocDtInicio)) Then
                                    GoTo funct1
                                ElseIf locMesCompet > Month(CDate6(LocDtFim)) Then
                                    GoTo funct1
                                End If
                            End If

                        ElseIf LocInTransfer = "O" Then

                            If Year(CDate6(LocDtInicio)) = CDbl(mskDtMov.Text) Then
                                'Ao longo do ano. Pegar para somar.
                                If locMesCompet < Month(CDate6(LocDtInicio)) Then
                                    GoTo funct1
                                ElseIf locMesCompet > Month(CDate6(LocDtFim)) Then
                                    GoTo funct1
                                End If
                            End If
                        End If

                        'RESCISAO
                        If InStr(1, locTpCalculo, "9", CompareMethod.Text) > 0 Then
                            If IsDate6(snpFuncionario("dtCalcRescisao").Value) Then
                                'Se os meses filtrados da Rescisao forem iguais
                                If Format6(CDate6(snpFuncionario("dtCalcRescisao").Value), "yyyymm", 0, 0) = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyymm", 0, 0) Then
                                    'Se estive marcado..., nao ler a verba da RESCISAO.
                                    If Not LocNaoTransitaRescisao Then
                                        If snpficha("tpCalculo").Value = 1 Then
                                            GoTo funct1
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        'Se estive marcado..., nao ler as verba 13
                        If LocNaoTransita13Folha Then
                        ElseIf snpficha("tpCalculo").Value = 6 Then
                            GoTo funct1
                        End If

                        locVlBaseSaldo(locMesCompet) += ApuraValor(snpficha("VlMensal").Value, snpficha("VlIntegral").Value, snpficha("TpCategoria").Value, snpficha("inRetificacao").Value, snpficha("inOperacao").Value, snpficha("InValor").Value)
                        locVlTotalGeral += locVlBaseSaldo(locMesCompet)
funct1:
                        snpficha.MoveNext()
                    End While
                    snpficha.Close()

                    ' cdTipo 15 before the selected year: the contributor's opening balance. It is
                    ' printed in the ACUMULADO column before this year's months are added.
                    glbSQL = " cdTipo = 15 "
                    glbSQL = glbSQL & " and CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " and YEAR(dtCompetencia) < " & Val(mskDtMov.Text)
                    SnpFichaF.Filter = glbSQL
                    snpficha = SnpFichaF.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                    If Not snpficha.EOF Then
                        snpficha.MoveLast(0)
                        snpficha.MoveFirst()
                    End If
                    While snpficha.EOF = False
                        'TESTA QUEM TRANFERENCIA DENTRO DO PERIODO
                        locMesCompet = Month(CDate(snpficha("DtCompetencia").Value))

                        If LocInTransfer = "D" Then
                            If Year(CDate6(LocDtInicio)) = CDbl(mskDtMov.Text) Then
                                'Ao longo do ano. Pegar para somar.
                                If locMesCompet < Month(CDate6(LocDtInicio)) Then
                                    GoTo funct2
                                ElseIf locMesCompet > Month(CDate6(LocDtFim)) Then
                                    GoTo funct2
                                End If
                            End If

                        ElseIf LocInTransfer = "O" Then

                            If Year(CDate6(LocDtInicio)) = CDbl(mskDtMov.Text) Then
                                'Ao longo do ano. Pegar para somar.
                                If locMesCompet < Month(CDate6(LocDtInicio)) Then
                                    GoTo funct2
                                ElseIf locMesCompet > Month(CDate6(LocDtFim)) Then
                                    GoTo funct2
                                End If
                            End If
                        End If

                        'RESCISAO
                        If InStr(1, locTpCalculo, "9", CompareMethod.Text) > 0 Then
                            If IsDate6(snpFuncionario("dtCalcRescisao").Value) Then
                                'Se os meses filtrados da Rescisao forem iguais
                                If Format6(CDate6(snpFuncionario("dtCalcRescisao").Value), "yyyymm", 0, 0) = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyymm", 0, 0) Then
                                    'Se estive marcado..., nao ler a verba da RESCISAO.
                                    If Not LocNaoTransitaRescisao Then
                                        If snpficha("tpCalculo").Value = 1 Then
                                            GoTo funct2
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        'Se estive marcado..., nao ler as verba 13
                        If LocNaoTransita13Folha Then
                        ElseIf snpficha("tpCalculo").Value = 6 Then
                            GoTo funct2
                        End If

                        locVlAcumContribuinte += ApuraValor(snpficha("VlMensal").Value, snpficha("VlIntegral").Value, snpficha("TpCategoria").Value, snpficha("inRetificacao").Value, snpficha("inOperacao").Value, snpficha("InValor").Value)
                        locVlTotalGeral += locVlAcumContribuinte
funct2:
                        snpficha.MoveNext()
                    End While
                    ' The contributor opening balance also starts the grand accumulated total.
                    LocVlTotalGeralVariavel += locVlAcumContribuinte
                    snpficha.Close()

                    ' cdTipo 15 in the selected year: contributor amount per month. The complement
                    ' text of the last row read for a month is kept for that month's % column.
                    glbSQL = " cdTipo = 15 "
                    glbSQL = glbSQL & " and CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " and YEAR(dtCompetencia) = " & Val(mskDtMov.Text)
                    SnpFichaF.Filter = glbSQL
                    snpficha = SnpFichaF.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                    If Not snpficha.EOF Then
                        snpficha.MoveLast(0)
                        snpficha.MoveFirst()
                    End If
                    While snpficha.EOF = False
                        'TESTA QUEM TRANFERENCIA DENTRO DO PERIODO
                        locMesCompet = Month(CDate(snpficha("DtCompetencia").Value))

                        If LocInTransfer = "D" Then
                            If Year(CDate6(LocDtInicio)) = CDbl(mskDtMov.Text) Then
                                'Ao longo do ano. Pegar para somar.
                                If locMesCompet < Month(CDate6(LocDtInicio)) Then
                                    GoTo funct3
                                ElseIf locMesCompet > Month(CDate6(LocDtFim)) Then
                                    GoTo funct3
                                End If
                            End If

                        ElseIf LocInTransfer = "O" Then

                            If Year(CDate6(LocDtInicio)) = CDbl(mskDtMov.Text) Then
                                'Ao longo do ano. Pegar para somar.
                                If locMesCompet < Month(CDate6(LocDtInicio)) Then
                                    GoTo funct3
                                ElseIf locMesCompet > Month(CDate6(LocDtFim)) Then
                                    GoTo funct3
                                End If
                            End If
                        End If

                        'RESCISAO
                        If InStr(1, locTpCalculo, "9", CompareMethod.Text) > 0 Then
                            If IsDate6(snpFuncionario("dtCalcRescisao").Value) Then
                                'Se os meses filtrados da Rescisao forem iguais
                                If Format6(CDate6(snpFuncionario("dtCalcRescisao").Value), "yyyymm", 0, 0) = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyymm", 0, 0) Then
                                    'Se estive marcado..., nao ler a verba da RESCISAO.
                                    If Not LocNaoTransitaRescisao Then
                                        If snpficha("tpCalculo").Value = 1 Then
                                            GoTo funct3
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        'Se estive marcado..., nao ler as verba 13
                        If LocNaoTransita13Folha Then
                        ElseIf snpficha("tpCalculo").Value = 6 Then
                            GoTo funct3
                        End If

                        locVlBaseAcumulado(locMesCompet) += ApuraValor(snpficha("VlMensal").Value, snpficha("VlIntegral").Value, snpficha("TpCategoria").Value, snpficha("inRetificacao").Value, snpficha("inOperacao").Value, snpficha("InValor").Value)
                        locValComplexanoSaldo(locMesCompet).Value = snpficha("vlComplemento").Value
                        locVlTotalGeral += locVlBaseAcumulado(locMesCompet)
funct3:
                        snpficha.MoveNext()
                    End While
                    snpficha.Close()

                    ' cdTipo 16 before the selected year: the municipality opening balance, which
                    ' is also added to the grand accumulated total.
                    glbSQL = " cdTipo = 16  "
                    glbSQL = glbSQL & " and CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " and YEAR(dtCompetencia) < " & Val(mskDtMov.Text)
                    SnpFichaF.Filter = glbSQL
                    snpficha = SnpFichaF.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                    If Not snpficha.EOF Then
                        snpficha.MoveLast(0)
                        snpficha.MoveFirst()
                    End If
                    While snpficha.EOF = False
                        'TESTA QUEM TRANFERENCIA DENTRO DO PERIODO
                        locMesCompet = Month(CDate(snpficha("DtCompetencia").Value))

                        If LocInTransfer = "D" Then
                            If Year(CDate6(LocDtInicio)) = CDbl(mskDtMov.Text) Then
                                'Ao longo do ano. Pegar para somar.
                                If locMesCompet < Month(CDate6(LocDtInicio)) Then
                                    GoTo funct4
                                ElseIf locMesCompet > Month(CDate6(LocDtFim)) Then
                                    GoTo funct4
                                End If
                            End If

                        ElseIf LocInTransfer = "O" Then

                            If Year(CDate6(LocDtInicio)) = CDbl(mskDtMov.Text) Then
                                'Ao longo do ano. Pegar para somar.
                                If locMesCompet < Month(CDate6(LocDtInicio)) Then
                                    GoTo funct4
                                ElseIf locMesCompet > Month(CDate6(LocDtFim)) Then
                                    GoTo funct4
                                End If
                            End If
                        End If

                        'RESCISAO
                        If InStr(1, locTpCalculo, "9", CompareMethod.Text) > 0 Then
                            If IsDate6(snpFuncionario("dtCalcRescisao").Value) Then
                                'Se os meses filtrados da Rescisao forem iguais
                                If Format6(CDate6(snpFuncionario("dtCalcRescisao").Value), "yyyymm", 0, 0) = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyymm", 0, 0) Then
                                    'Se estive marcado..., nao ler a verba da RESCISAO.
                                    If Not LocNaoTransitaRescisao Then
                                        If snpficha("tpCalculo").Value = 1 Then
                                            GoTo funct4
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        'Se estive marcado..., nao ler as verba 13
                        If LocNaoTransita13Folha Then
                        ElseIf snpficha("tpCalculo").Value = 6 Then
                            GoTo funct4
                        End If

                        locVlAcumMunicipio += ApuraValor(snpficha("VlMensal").Value, snpficha("VlIntegral").Value, snpficha("TpCategoria").Value, snpficha("inRetificacao").Value, snpficha("inOperacao").Value, snpficha("InValor").Value)
funct4:
                        snpficha.MoveNext()
                    End While
                    LocVlTotalGeralVariavel += locVlAcumMunicipio
                    locVlTotalGeral += locVlAcumMunicipio
                    snpficha.Close()

                    ' cdTipo 16 in the selected year: municipality amount per month, with its
                    ' complement text kept the same way.
                    glbSQL = " cdTipo = 16  "
                    glbSQL = glbSQL & " and CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " and YEAR(dtCompetencia) = " & Val(mskDtMov.Text)
                    SnpFichaF.Filter = glbSQL
                    snpficha = SnpFichaF.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                    If Not snpficha.EOF Then
                        snpficha.MoveLast(0)
                        snpficha.MoveFirst()
                    End If
                    While snpficha.EOF = False
                        'TESTA QUEM TRANFERENCIA DENTRO DO PERIODO
                        locMesCompet = Month(CDate(snpficha("DtCompetencia").Value))

                        If LocInTransfer = "D" Then
                            If Year(CDate6(LocDtInicio)) = CDbl(mskDtMov.Text) Then
                                'Ao longo do ano. Pegar para somar.
                                If locMesCompet < Month(CDate6(LocDtInicio)) Then
                                    GoTo funct5
                                ElseIf locMesCompet > Month(CDate6(LocDtFim)) Then
                                    GoTo funct5
                                End If
                            End If

                        ElseIf LocInTransfer = "O" Then

                            If Year(CDate6(LocDtInicio)) = CDbl(mskDtMov.Text) Then
                                'Ao longo do ano. Pegar para somar.
                                If locMesCompet < Month(CDate6(LocDtInicio)) Then
                                    GoTo funct5
                                ElseIf locMesCompet > Month(CDate6(LocDtFim)) Then
                                    GoTo funct5
                                End If
                            End If
                        End If

                        'RESCISAO
                        If InStr(1, locTpCalculo, "9", CompareMethod.Text) > 0 Then
                            If IsDate6(snpFuncionario("dtCalcRescisao").Value) Then
                                'Se os meses filtrados da Rescisao forem iguais
                                If Format6(CDate6(snpFuncionario("dtCalcRescisao").Value), "yyyymm", 0, 0) = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyymm", 0, 0) Then
                                    'Se estive marcado..., nao ler a verba da RESCISAO.
                                    If Not LocNaoTransitaRescisao Then
                                        If snpficha("tpCalculo").Value = 1 Then
                                            GoTo funct5
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        'Se estive marcado..., nao ler as verba 13
                        If LocNaoTransita13Folha Then
                        ElseIf snpficha("tpCalculo").Value = 6 Then
                            GoTo funct5
                        End If

                        locVlValorAcumulado(locMesCompet) += ApuraValor(snpficha("VlMensal").Value, snpficha("VlIntegral").Value, snpficha("TpCategoria").Value, snpficha("inRetificacao").Value, snpficha("inOperacao").Value, snpficha("InValor").Value)
                        locValComplextoAcumulado(locMesCompet).Value = snpficha("vlComplemento").Value
                        locVlTotalGeral += locVlValorAcumulado(locMesCompet)
funct5:
                        snpficha.MoveNext()
                    End While
                    snpficha.Close()

                End If


                'TOTAL GERAL DO VALOR RECOLHIDO ANUAL

                'TESTA SE TEM SOMA OU NÃO
                If locVlTotalGeral = 0 Then
                    ' An employee with no amounts is skipped, but still advances the record
                    ' counter and the progress bar.
                    GoTo funct6
                End If

                ' On a new cargo with cargo sorting first, the lotação list is rewound and a
                ' level-1 break is forced. Unit totals for the old cargo close, and the walk
                ' restarts from the first unit.
                If locCdCargoAnterior <> snpFuncionario("cdCargo").Value Then
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                        snpControleQuebra.MoveFirst()
                        Analisar_Quebra_De_Nivel(1)
                    End If
                End If

                ' With lotação-then-cargo order the cargo break is handled before the lotação
                ' walk; with cargo-then-lotação order it is handled after it, below.
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then

                    Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                End If


                ' Advances the lotação list until its code prefix matches the employee's, running
                ' a level break for every unit passed. With no grouping level the condition is
                ' already true, and the loop does nothing.
                While Not (Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(snpFuncionario("cdLotacao").Value, LocTamanhoMascara) Or locTmpOrg = 0)
                    snpControleQuebra.MoveNext()
                    Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                End While


                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then

                    Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                End If
                If glbRelatorioCancelado Then
                    Exit While
                End If
                ' From the second record read onward, a form feed is written, so each statement
                ' starts on a new page.
                If locQtReg > 1 Then
                    workFichaFinanceira = VB6VariantMethods.Chr6(CShort(12))
                    supImprimeLinha(workFichaFinanceira, "")
                End If



                ' Se Quebrou Nivel, verifica se ha Saltos de Pagina para Impressao
                If locTmpOrg > 0 Then
                    ' A page jump requested by a level or cargo break adds another form feed,
                    ' marks the jump and asks for the heading to be reprinted.
                    If locSaltarDePagina Then

                        workFichaFinanceira = VB6VariantMethods.Chr6(CShort(12))
                        supImprimeLinha(workFichaFinanceira, "")

                        glbSaltouPagina = True
                        locSaltarDePagina = False
                        locImprimeCabecalho = True
                    End If
                End If

                DoEvents6() ' Para deixar atualizar as telas e processar eventos

                If glbRelatorioCancelado Then
                    Exit While
                End If

                ' Reprints the grouping heading after a page jump or a level break. When no jump
                ' happened, two blank lines separate it from the previous statement.
                ' Cargo-then-lotação order prints the cargo and then the units, and
                ' lotação-then-cargo prints only the units. A pending cargo change alone prints
                ' just the cargo.
                If glbSaltouPagina Or locImprimeCabecalho Then
                    ' rotina de Imprimir Cabecalho de Pagina

                    locImprimeCabecalho = False
                    If glbSaltouPagina = False Then
                        workFichaFinanceira = ""
                        supImprimeLinha(workFichaFinanceira, "")

                        workFichaFinanceira = ""
                        supImprimeLinha(workFichaFinanceira, "")
                    End If

                    ' Os dois abaixo, são funções de mostrar o cabeçalho das telas a seguir.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then

                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            ImprimeNomeLotacoes(locTmpOrg)

                        Else

                            ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", ""))

                            ImprimeNomeLotacoes(locTmpOrg)
                        End If
                    Else
                        ImprimeNomeLotacoes(locTmpOrg)
                    End If
                ElseIf locQuebrouCargo Then

                    ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", ""))
                End If

                ' Counts this employee in the slot of the current lotação level; the count rolls
                ' up to parent levels when the unit closes.
                locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
                ' Incrementa totalizadores intermediarios.
                locVlrTotalCargo += 1
                '
                ' Imprime Detalhe

                locImprimeTotal = True

                ' Statement box: 162 characters indented by ten spaces, padded into the
                ' 182-character line by supMontaLinha.
                supMontaLinha(locLinha, Space(10) & _
                    String6(162, "_"), 182, "E", 1)
                supImprimeLinha(locLinha.Value, "")
                supMontaLinha(locLinha, Space(10) & _
                "|" & Space(79) & "|" & Space(80) & "|", 182, "E", 1)
                supImprimeLinha(locLinha.Value, "")


                ' The city is padded to 67 characters so the year and emission date keep their
                ' columns.
                supMontaLinha(locLinha, Space(10) & _
                     "|Município: " & UCase(LocCidade) & String6(67 - Len6(UCase(LocCidade)), " ") & " |" & _
                     "Ano: " & Format6(mskDtMov.Text, "0000", 0, 0) & Space(47) & _
                     "Data Emissão: " & Format6(Now, "dd/mm/yyyy", 0, 0) & "|", 182, "E", 1)
                supImprimeLinha(locLinha.Value, "")

                supMontaLinha(locLinha, Space(10) & _
                   "|" & String6(79, "_") & "|" & String6(80, "_") & "|", 182, "E", 1)
                supImprimeLinha(locLinha.Value, "")

                supMontaLinha(locLinha, Space(10) & _
                     "|" & Space(79) & "|" & Space(80) & "|", 182, "E", 1)
                supImprimeLinha(locLinha.Value, "")

                ' The name is padded to 57 characters; the registration is printed as seven digits
                ' and the contract as two.
                supMontaLinha(locLinha, Space(10) & _
                     "|Nome do Contribuinte: " & UCase(snpFuncionario("nmFuncionario").Value) & String6(57 - Len6(UCase(snpFuncionario("nmFuncionario").Value)), " ") & _
                     "|Matrícula: " & Format6(snpFuncionario("cdMatricula").Value, "0000000", 0, 0) & " " & Format6(snpFuncionario("sqContrato").Value, "00", 0, 0) & Space(34) & _
                     "Data Admissão: " & Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy", 0, 0) & "|", 182, "E", 1)
                supImprimeLinha(locLinha.Value, "")

                ' Dependent block: each name is padded to 50 characters and followed by the birth
                ' date, taken from SnpDependenteF filtered by the employee's cdPessoa.
                If chkDependente.Value <> 0 Then

                    supMontaLinha(locLinha, Space(10) & _
                         "|" & String6(79, "_") & "_" & String6(80, "_") & "|", 182, "E", 1)
                    supImprimeLinha(locLinha.Value, "")

                    supMontaLinha(locLinha, Space(10) & "| Dependentes:                                       Data Nascimento:" & Space(11) & " " & Space(80) & "|", 182, "E", 1)
                    supImprimeLinha(locLinha.Value, "")

                    supMontaLinha(locLinha, Space(10) & "|" & String6(79, " ") & " " & String6(80, " ") & "|", 182, "E", 1)
                    supImprimeLinha(locLinha.Value, "")

                    If SnpDependenteF.EOF = True Then
                    Else
                        glbSQL = " cdPessoa =" & snpFuncionario("cdPessoa").Value
                        SnpDependenteF.Filter = glbSQL

                        SnpDep = SnpDependenteF.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                        If Not SnpDep.EOF Then
                            SnpDep.MoveLast(0)
                            SnpDep.MoveFirst()
                        End If

                        While SnpDep.EOF = False
                            supMontaLinha(locLinha, Space(10) & "| " & UCase(SnpDep("nmPessoa").Value) & String6(50 - Len6(UCase(SnpDep("nmPessoa").Value)), " ") & " " & Format6(SnpDep("DtNascimento").Value, "dd/mm/yyyy", 0, 0) & Space(17) & " " & Space(80) & "|", 182, "E", 1)
                            supImprimeLinha(locLinha.Value, "")
                            SnpDep.MoveNext()
                        End While
                        SnpDep.Close()
                    End If

                    supMontaLinha(locLinha, Space(10) & _
                         "|" & String6(79, "_") & "_" & String6(80, "_") & "|", 182, "E", 1)
                    supImprimeLinha(locLinha.Value, "")

                Else

                    supMontaLinha(locLinha, Space(10) & _
                         "|" & String6(79, "_") & "|" & String6(80, "_") & "|", 182, "E", 1)
                    supImprimeLinha(locLinha.Value, "")
                End If

                ' The three heading rows define the columns: month, total remuneration,
                ' calculation base, then %, R$ MÊS, R$ ANO and ACUMULADO for the contributor and
                ' the municipality, and R$ MÊS, R$ ANO and ACUMULADO for the grand total.
                supMontaLinha(locLinha, Space(10) & _
                  "|       | REMUNERAÇÃO | REMUNERAÇÃO |                CONTRIBUINTE               |                 MUNÍCIPIO                 |             TOTAL GERAL            |", 182, "E", 1)
                supImprimeLinha(locLinha.Value, "")


                supMontaLinha(locLinha, Space(10) & _
                 "|  MÊS  | TOTAL R$    |    BASE     |___________________________________________|__________________________________________ |____________________________________|", 182, "E", 1)
                supImprimeLinha(locLinha.Value, "")

                supMontaLinha(locLinha, Space(10) & _
                "|       |             |   CÁLCULO   |   %   |  R$ MÊS  |  R$ ANO   |ACUMULADO R$|   %   |  R$ MÊS  |  R$ ANO   |ACUMULADO R$|  R$ MÊS  |  R$ ANO   | ACUMULADO R$|", 182, "E", 1)

                supImprimeLinha(locLinha.Value, "")

                supMontaLinha(locLinha, Space(10) & _
                 "|_______|_____________|_____________|_______|__________|___________|____________|_______|__________|___________|____________|__________|___________|_____________|", 182, "E", 1)
                supImprimeLinha(locLinha.Value, "")

                ' For each month, zero the remuneration and base when there is no contribution and
                ' clamp negatives, then extend the running totals and print one row.
                For locMesCompet = 1 To 12

                    'TESTA SE TEM VALOR
                    If locVlBaseAcumulado(locMesCompet) = 0 And locVlValorAcumulado(locMesCompet) = 0 Then

                        ' A month with neither a contributor nor a municipality amount prints zero
                        ' remuneration and zero base.
                        locVlBaseCalculo(locMesCompet) = 0
                        locVlBaseSaldo(locMesCompet) = 0
                    End If

                    'NÃO PODE SER NEGATIVO
                    If locVlBaseCalculo(locMesCompet) < 0 Then
                        locVlBaseCalculo(locMesCompet) = 0
                    End If
                    If locVlBaseSaldo(locMesCompet) < 0 Then
                        locVlBaseSaldo(locMesCompet) = 0
                    End If

                    ' locBaseMensal becomes the running contributor value for the year by adding
                    ' the previous month's running value, and locVlAcumContribuinte grows from the
                    ' opening balance. Example: opening 1,000, January 100 and February 50 give R$
                    ' ANO 100 then 150 and ACUMULADO 1,100 then 1,150.
                    If locVlBaseAcumulado(locMesCompet) > 0 Then
                        locBaseMensal(locMesCompet) += locVlBaseAcumulado(locMesCompet)
                        locVlAcumContribuinte += locVlBaseAcumulado(locMesCompet)

                        locBaseAnual(locMesCompet) += locVlBaseAcumulado(locMesCompet)
                        LocVlTotalGeralVariavel += locVlBaseAcumulado(locMesCompet)


                        ' Slot 3 sums the contributor months; slot 4 keeps the latest positive
                        ' running value for the TOTAL row.
                        locVlMensalGeral(3) += locVlBaseAcumulado(locMesCompet)

                        If locMesCompet > 1 Then
                            locBaseMensal(locMesCompet) += locBaseMensal(locMesCompet - 1)
                        End If

                        If locBaseMensal(locMesCompet) > 0 Then
                            locVlMensalGeral(4) = locBaseMensal(locMesCompet)
                        End If


                    End If

                    ' The municipality columns use the same running logic, feeding
                    ' locVlAcumMunicipio and TOTAL-row slots 6 and 7.
                    If locVlValorAcumulado(locMesCompet) > 0 Then

                        locVlValorAcumuladoGeral(locMesCompet) += locVlValorAcumulado(locMesCompet)
                        locVlAcumMunicipio += locVlValorAcumulado(locMesCompet)

                        locBaseAnual(locMesCompet) += locVlValorAcumulado(locMesCompet)
                        LocVlTotalGeralVariavel += locVlValorAcumulado(locMesCompet)

                        locVlMensalGeral(6) += locVlValorAcumulado(locMesCompet)


                        If locMesCompet > 1 Then
                            locVlValorAcumuladoGeral(locMesCompet) += locVlValorAcumuladoGeral(locMesCompet - 1)
                        End If

                        If locVlValorAcumuladoGeral(locMesCompet) > 0 Then
                            locVlMensalGeral(7) = locVlValorAcumuladoGeral(locMesCompet)
                        End If

                    End If


                    ' The grand R$ ANO for a month with any contribution is the contributor
                    ' running value plus the municipality running value.
                    If locVlBaseAcumulado(locMesCompet) > 0 Or locVlValorAcumulado(locMesCompet) > 0 Then
                        locVlValorSaldo(locMesCompet) = locBaseMensal(locMesCompet) + locVlValorAcumuladoGeral(locMesCompet)
                    End If

                    'ACUMULA DADOS NO GERAIS
                    locVlMensalGeral(1) += locVlBaseCalculo(locMesCompet)
                    ' Slots 1, 2 and 9 sum the month values; slot 10 keeps the latest positive
                    ' grand running value.
                    locVlMensalGeral(2) += locVlBaseSaldo(locMesCompet)
                    locVlMensalGeral(9) += locBaseAnual(locMesCompet)


                    If locVlValorSaldo(locMesCompet) > 0 Then
                        locVlMensalGeral(10) = locVlValorSaldo(locMesCompet)
                    End If

                    ' Each number is right-aligned by prefixing spaces up to its column width, so
                    ' an 8-character value in a 12-wide column gets 4 spaces.
                    glbSQL = "|  " & Format6(locMesCompet, "00", 0, 0) & "   |" & _
                                          String6(12 - Len6(Format6(locVlBaseCalculo(locMesCompet), "#,###,##0.00", 0, 0)), " ") & _
                                          Format6(locVlBaseCalculo(locMesCompet), "#,###,##0.00", 0, 0) & " |" & _
                                          String6(12 - Len6(Format6(locVlBaseSaldo(locMesCompet), "#,###,##0.00", 0, 0)), " ") & _
                                          Format6(locVlBaseSaldo(locMesCompet), "#,###,##0.00", 0, 0) & " | "

                    'MONTANDO COMPLEMENTO
                    If Trim(locValComplexanoSaldo(locMesCompet).Value) <> "" Then

                        ' The complement is centred in 5 characters, so "8.5" gets one space
                        ' before and one after. Text longer than 5 characters prints as blanks.
                        LocValorComplemento = Trim(locValComplexanoSaldo(locMesCompet).Value)

                        If Len6(LocValorComplemento) > 5 Then
                            LocValorComplemento = Space(5)
                        Else
                            LocValorComplemento = String6((5 - Len6(LocValorComplemento)) / 2, " ") & LocValorComplemento
                            LocValorComplemento = LocValorComplemento & String6((5 - Len6(LocValorComplemento)), " ")
                        End If
                    Else
                        LocValorComplemento = Space(5)
                    End If


                    ' The ACUMULADO column shows the running contributor balance only in months
                    ' with a contributor amount; otherwise it shows 0.
                    glbSQL = glbSQL & LocValorComplemento & " |" & _
                                          String6(9 - Len6(Format6(locVlBaseAcumulado(locMesCompet), "##,##0.00", 0, 0)), " ") & _
                                          Format6(locVlBaseAcumulado(locMesCompet), "##,##0.00", 0, 0) & " |" & _
                                          String6(10 - Len6(Format6(locBaseMensal(locMesCompet), "###,##0.00", 0, 0)), " ") & _
                                          Format6(locBaseMensal(locMesCompet), "###,##0.00", 0, 0) & " |" & _
                                          String6(11 - Len6(Format6(If(locVlBaseAcumulado(locMesCompet) > 0, locVlAcumContribuinte, 0), "####,##0.00", 0, 0)), " ") & _
                                          Format6(If(locVlBaseAcumulado(locMesCompet) > 0, locVlAcumContribuinte, 0), "####,##0.00", 0, 0) & " | "


                    'MONTANDO COMPLEMENTO
                    If Trim(locValComplextoAcumulado(locMesCompet).Value) <> "" Then

                        LocValorComplemento = Trim(locValComplextoAcumulado(locMesCompet).Value)
                        LocValorComplemento = String6((5 - Len6(LocValorComplemento)) / 2, " ") & LocValorComplemento
                        LocValorComplemento = LocValorComplemento & String6((5 - Len6(LocValorComplemento)), " ")
                    Else
                        LocValorComplemento = Space(5)
                    End If

                    'COLOCANDO O QUE FALTOU
                    glbSQL = glbSQL & LocValorComplemento & " |" & _
                                  String6(9 - Len6(Format6(locVlValorAcumulado(locMesCompet), "##,##0.00", 0, 0)), " ") & _
                                  Format6(locVlValorAcumulado(locMesCompet), "##,##0.00", 0, 0) & " |" & _
                                  String6(10 - Len6(Format6(locVlValorAcumuladoGeral(locMesCompet), "###,##0.00", 0, 0)), " ") & _
                                  Format6(locVlValorAcumuladoGeral(locMesCompet), "###,##0.00", 0, 0) & " |" & _
                                  String6(11 - Len6(Format6(If(locVlValorAcumulado(locMesCompet) > 0, locVlAcumMunicipio, 0), "####,##0.00", 0, 0)), " ") & _
                                  Format6(If(locVlValorAcumulado(locMesCompet) > 0, locVlAcumMunicipio, 0), "####,##0.00", 0, 0) & " |"

                    ' The grand ACUMULADO shows LocVlTotalGeralVariavel only for months whose
                    ' total is positive.
                    glbSQL = glbSQL & String6(10 - Len6(Format6(locBaseAnual(locMesCompet), "###,##0.00", 0, 0)), " ") & _
                                          Format6(locBaseAnual(locMesCompet), "###,##0.00", 0, 0) & "|" & _
                                          String6(11 - Len6(Format6(locVlValorSaldo(locMesCompet), "####,##0.00", 0, 0)), " ") & _
                                          Format6(locVlValorSaldo(locMesCompet), "####,##0.00", 0, 0) & "|" & _
                                          String6(13 - Len6(Format6(If(locBaseAnual(locMesCompet) > 0, LocVlTotalGeralVariavel, 0), "##,###,##0.00", 0, 0)), " ") & _
                                          Format6(If(locBaseAnual(locMesCompet) > 0, LocVlTotalGeralVariavel, 0), "##,###,##0.00", 0, 0) & "|"

                    supMontaLinha(locLinha, Space(10) & glbSQL, 182, "E", 1)
                    supImprimeLinha(locLinha.Value, "")

                    supMontaLinha(locLinha, Space(10) & _
                         "|_______|_____________|_____________|_______|__________|___________|____________|_______|__________|___________|____________|__________|___________|_____________|", 182, "E", 1)
                    supImprimeLinha(locLinha.Value, "")
                Next locMesCompet

                ' TOTAL row: summed remuneration and base, then the contributor, municipality and
                ' grand figures from locVlMensalGeral and the final balances.
                glbSQL = "| TOTAL |" & _
                                      String6(12 - Len6(Format6(locVlMensalGeral(1), "#,###,##0.00", 0, 0)), " ") & _
                                      Format6(locVlMensalGeral(1), "#,###,##0.00", 0, 0) & " |" & _
                                      String6(12 - Len6(Format6(locVlMensalGeral(2), "#,###,##0.00", 0, 0)), " ") & _
                                      Format6(locVlMensalGeral(2), "#,###,##0.00", 0, 0) & " | "


                ' The % columns are blank in the TOTAL row. R$ ANO shows the latest running value,
                ' and ACUMULADO shows the final balance.
                glbSQL = glbSQL & String6(5, " ") & " |" & _
                                      String6(9 - Len6(Format6(locVlMensalGeral(3), "##,##0.00", 0, 0)), " ") & _
                                      Format6(locVlMensalGeral(3), "##,##0.00", 0, 0) & " |" & _
                                      String6(10 - Len6(Format6(locVlMensalGeral(4), "###,##0.00", 0, 0)), " ") & _
                                      Format6(locVlMensalGeral(4), "###,##0.00", 0, 0) & " |" & _
                                      String6(11 - Len6(Format6(locVlAcumContribuinte, "####,##0.00", 0, 0)), " ") & _
                                      Format6(locVlAcumContribuinte, "####,##0.00", 0, 0) & " | "


                glbSQL = glbSQL & String6(5, " ") & " |" & _
                                      String6(9 - Len6(Format6(locVlMensalGeral(6), "##,##0.00", 0, 0)), " ") & _
                                      Format6(locVlMensalGeral(6), "##,##0.00", 0, 0) & " |" & _
                                      String6(10 - Len6(Format6(locVlMensalGeral(7), "###,##0.00", 0, 0)), " ") & _
                                      Format6(locVlMensalGeral(7), "###,##0.00", 0, 0) & " |" & _
                                      String6(11 - Len6(Format6(locVlAcumMunicipio, "####,##0.00", 0, 0)), " ") & _
                                      Format6(locVlAcumMunicipio, "####,##0.00", 0, 0) & " |"

                glbSQL = glbSQL & String6(10 - Len6(Format6(locVlMensalGeral(9), "###,##0.00", 0, 0)), " ") & _
                                      Format6(locVlMensalGeral(9), "###,##0.00", 0, 0) & "|" & _
                                      String6(11 - Len6(Format6(locVlMensalGeral(10), "####,##0.00", 0, 0)), " ") & _
                                      Format6(locVlMensalGeral(10), "####,##0.00", 0, 0) & "|" & _
                                      String6(13 - Len6(Format6(LocVlTotalGeralVariavel, "##,###,##0.00", 0, 0)), " ") & _
                                      Format6(LocVlTotalGeralVariavel, "##,###,##0.00", 0, 0) & "|"

                supMontaLinha(locLinha, Space(10) & glbSQL, 182, "E", 1)
                supImprimeLinha(locLinha.Value, "")

                supMontaLinha(locLinha, Space(10) & _
                   "__________________________________________________________________________________________________________________________________________________________________", 182, "E", 1)
                supImprimeLinha(locLinha.Value, "")

funct6:
                ' The counter and progress are updated only when another employee follows; the
                ' last MoveNext leaves the loop at once.
                snpFuncionario.MoveNext()
                If snpFuncionario.EOF Then
                    Exit While
                End If

                ' Incrementa Contador de Registros Lidos
                locQtReg = locQtReg + 1

                ' Atualiza Ponto de Crescimento na tela (janela Aguarde)
                If supAmbienteDesktop() Then
                    ' Progress is records read times the step, so 50 records at 0.5 gives 25
                    ' percent.
                    pnlAviso.FloodPercent = CShort(locQtReg * locPontoCrescimento)
                End If
                If locQtReg > (snpFuncionario.RecordCount / 2) Then
                    If supAmbienteDesktop() Then
                        pnlAviso.ForeColor = VB6Support.FromOleColor6(&H80FFFF)
                    End If
                End If


            End While

            ' Forces the final breaks. Level 1 closes every unit below the root, cargo 0 prints
            ' the last cargo total, and level 0 closes the root. Without cargo grouping, one
            ' level-0 break closes everything.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                ' Forca Quebra Final de Nivel.
                Analisar_Quebra_De_Nivel(1)
                Analisar_Quebra_De_Cargo(0)
                Analisar_Quebra_De_Nivel(0)
            Else
                Analisar_Quebra_De_Nivel(0)
            End If

            supFinalizaRelatorio(Nothing)

        End If

' Reached after normal completion and after a failed query.
Fecha_Recordsets:
        snpFuncionario.Close()
        SnpFichaF.Close()

' Common exit: restores the pointer, progress panel, cancel button and all three buttons.
Sair_Rotina:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
            pnlAviso.FloodShowPct = False
            pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssFloodNone
            pnlAviso.FloodColor = Color.Blue
            pnlAviso.ForeColor = Color.Blue
            pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
        End If
        cmdCancelaProcesso.Visible = False

        sbbButtonBar.Buttons("Imprime").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = True

        Exit Sub

Trata_Erro:

        ' supVerificaErro picks the handling. Result 1 retries the failing statement with Resume.
        ' Result 2 clears the form, hides the progress panel and cancel button, and enables
        ' Imprime and Limpa again.
        Select Case supVerificaErro(Err)

            Case 1 'Commit
                Resume

            Case 2 'Exit Do
                supLimpaForm(MyBase.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                If supAmbienteDesktop() Then
                    pnlAviso.Visible = False
                    pnlAviso.FloodShowPct = False
                    pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssFloodNone
                    pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
                End If
                cmdCancelaProcesso.Visible = False

                sbbButtonBar.Buttons("Imprime").Enabled = True
                sbbButtonBar.Buttons("Limpa").Enabled = True

        End Select

    End Sub

    ''' <summary>
    ''' The clear button delegates to Limpa_form.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Call Limpa_form()

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the employee selection form with the shared dadosSelecaoFuncionario. The year field is
    ''' then set from its dtAte, and the print queries use that year.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskDtMov.Text = Format6(dadosSelecaoFuncionario.dtAte, "yyyy", 0, 0)


        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

    Public Sub Form_Load()

        Try
            'Aparência do formulário.
            ajustaPropriedadesPadrao(MyBase.Form)
            mskcdFundoPrevidencia.Text = "0"
            mskcdFundoPrevidencia.Description = "Todos"
            chkTodos.Visible = False
            chkTodos.Enabled = False
            chkTodos.Value = 0

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            locPrimeira = True

            If supAmbienteDesktop() Then
                pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
                pnlAviso.ForeColor = Color.Blue
                ' Places the cancel button directly to the right of the progress panel.
                CObj(cmdCancelaProcesso).Top = pnlAviso.Top
                CObj(cmdCancelaProcesso).Left = pnlAviso.Left + pnlAviso.Width
            End If

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            ' Period bounds are built as dd/mm/yyyy text, the same layout TestaTransferencia uses
            ' for its window.
            dadosSelecaoFuncionario.dtDe = "01/01/" & Format6(glbDtRef, "yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = "31/12/" & Format6(glbDtRef, "yyyy", 0, 0)

            mskDtMov.Text = Format6(CDate6(glbDtRef), "yyyy", 0, 0)
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

            glbSQL = "Select TOP 1 * from Empresa"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            BuscaDadosEmpresa(snpWork("cdFilial").Value)
            snpWork.Close()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------------
    ' Funcao.....: Form_Paint
    ' Objetivo...: Inicializa variáveis
    '------------------------------------------------------------------------
    Public Sub Form_Paint()

        ' On the first paint only, clears the form and fills the calculation-type list, then
        ' selects every item. The list must exist before printing, because sbbButtonBar_Imprime
        ' builds its type filter from it.
        Try

            If locPrimeira = True Then

                locPrimeira = 0
                supLimpaForm(MyBase.Form)
                lstSelecao.Clear()

                glbSQL = "SELECT Distinct * "
                ' Only types 1, 6 and 9 are offered; each item reads "code - description", and
                ' sbbButtonBar_Imprime takes the first character as the code.
                glbSQL = glbSQL & " FROM TipoCalculo where cdTipoCalculo in(1,6,9)"
                glbSQL = glbSQL & " ORDER BY cdTipoCalculo"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CShort(2), glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    Do While Not glbSnapShot.EOF
                        lstSelecao.AddItem(CStr(glbSnapShot("cdTipoCalculo").Value & " - " & glbSnapShot("dsTipoCalculo").Value), -1)
                        glbSnapShot.MoveNext()
                    Loop
                End If
                glbSnapShot.Close()

                ' Every type starts selected.
                For locCount1 = 0 To lstSelecao.ListCount - 1
                    lstSelecao.Selected(locCount1) = True
                Next locCount1
            End If
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------------
    ' Funcao.....: Form_Unload
    ' Objetivo...: Descarrega o formulário da memória
    '------------------------------------------------------------------------
    Public Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    ''' <summary>
    ''' Enables the selection button again; any error here is ignored.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            sbbButtonBar.Buttons("Seleciona").Enabled = True
        Catch objError As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pads GetVersion's hexadecimal value with leading zeros to eight digits and maps it to a name
    ''' through a fixed table. An unknown value shows a message and returns "Windows 98".
    ''' </summary>
    Private Function PresumeVersaoWindows() As String

        Dim versaoWindows As String
        versaoWindows = Hex(GetVersion())
        versaoWindows = String6(8 - Len6(versaoWindows), "0") & versaoWindows

        'Versões testadas e aprovadas do Microsoft Windows.
        Select Case versaoWindows

            Case "07005F03"
                PresumeVersaoWindows = "Windows 95"
                Exit Function
            Case "070A5F03"
                PresumeVersaoWindows = "Windows 98"
                Exit Function
            Case "08005F03"
                PresumeVersaoWindows = "Windows Millenium"
                Exit Function
            Case "05000A03"
                PresumeVersaoWindows = "Windows NT 4.0"
                Exit Function
            Case "05005F03"
                PresumeVersaoWindows = "Windows 2000"
                Exit Function
        End Select

        'Versão desconhecida do Microsoft Windows.
        supSMsgBox("M0789 - Não foi possível identificar a versão do Microsoft Windows." & vbCr & vbCr & "As rotinas de Cópia de Segurança utilizarão os parâmetros do Windows 98 na execução de comandos.", 64)
        PresumeVersaoWindows = "Windows 98"

    End Function

    ''' <summary>
    ''' Computes the month window for the current snpFuncionario row. The window starts as the whole
    ''' selected year, then this employee's transfers are read from SnpTransfF. A "D" transfer in
    ''' the selected year ends the window on the day before it, and an "O" transfer starts it on the
    ''' transfer date. LocInTransfer keeps the kind of the last transfer read, and the payroll loops
    ''' restrict months only when it is "D" or "O".
    ''' </summary>
    Private Sub TestaTransferencia()


        LocDtInicio = Format6("01/01/" & mskDtMov.Text, "dd/mm/yyyy", 0, 0)
        LocDtFim = Format6("31/12/" & mskDtMov.Text, "dd/mm/yyyy", 0, 0)

        LocInTransfer = ""
        ' With no transfers at all, the window stays the whole year and LocInTransfer stays empty
        ' for every employee.
        If SnpTransfF.EOF = False Then
            glbSQL = " HistoricoLotacao.cdmatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " and HistoricoLotacao.SqContrato = " & snpFuncionario("sqContrato").Value
            SnpTransfF.Filter = glbSQL
            SnpTrans = SnpTransfF.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
            If SnpTrans.EOF = False Then
                SnpTrans.MoveLast(0)
                SnpTrans.MoveFirst()
            End If
            Do While SnpTrans.EOF = False
                LocInTransfer = SnpTrans("inTransferencia").Value

                If SnpTrans("inTransferencia").Value = "D" Then

                    ' A "D" transfer in a later year leaves the window unchanged. One in an
                    ' earlier year closes SnpTrans and returns with the window as set so far.
                    If Year(CDate6(LocDtInicio)) < Year(CDate6(SnpTrans("DtTransferencia").Value)) Then
                    ElseIf Year(CDate6(LocDtInicio)) > Year(CDate6(SnpTrans("DtTransferencia").Value)) Then
                        SnpTrans.Close()
                        Exit Sub
                    Else
                        ' Example: a "D" transfer on 15 August gives LocDtFim 14 August, so August
                        ' is kept and months 9 to 12 are skipped.
                        LocDtFim = Format6(VB6VariantMethods.DateAdd6("d", -1, SnpTrans("DtTransferencia").Value), "dd/mm/yyyy", 0, 0)
                    End If

                ElseIf SnpTrans("inTransferencia").Value = "O" Then

                    ' "O" mirrors this: an earlier year is ignored, a later year stops the scan,
                    ' and the same year moves LocDtInicio to the transfer date.
                    If Year(CDate6(LocDtInicio)) > Year(CDate6(SnpTrans("DtTransferencia").Value)) Then
                    ElseIf Year(CDate6(LocDtInicio)) < Year(CDate6(SnpTrans("DtTransferencia").Value)) Then
                        SnpTrans.Close()
                        Exit Sub
                    Else
                        LocDtInicio = Format6(SnpTrans("DtTransferencia").Value, "dd/mm/yyyy", 0, 0)


                    End If
                End If
                SnpTrans.MoveNext()
            Loop

            SnpTrans.Close()

        End If

    End Sub

    ''' <summary>
    ''' Resets slot Nivel of locTabNiveis. When ZeraNivel is set, the slot is emptied: level 0, no
    ''' code, no name. Otherwise the slot index becomes its level, and its code and masked name come
    ''' from the current snpControleQuebra row. ValAtu, valor1, reglidos and valor3 are zeroed in
    ''' both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)


        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value

        End If
        ' Reinicializa Valores
        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).reglidos = 0
        locTabNiveis(Nivel).valor3 = 0
    End Sub

    ''' <summary>
    ''' Handles a change of cargo. If the previous cargo had statements, its total is printed with
    ''' the count and the heading flag for the new cargo is raised. A page jump is requested when
    ''' needed. The current cargo and its counter are then reset. Passing 0 at the end of the run
    ''' closes the last cargo.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                ' Houve Quebra de Nivel. Imprime Linha de total e brancos
                locQuebrouCargo = True
                Dim workFichaFinanceira1 As String = ""
                supImprimeLinha(workFichaFinanceira1, "")

                locImprimeTotal = False
                workFichaFinanceira1 = "                   Total do Cargo "
                supImprimeLinha(workFichaFinanceira1, "<CR>")

                ' The statement count is right-aligned by the "@@@@" format after 61 spaces.
                workFichaFinanceira1 = String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0)
                supImprimeLinha(workFichaFinanceira1, "")

            End If

            ' A page jump is requested when the current lotação level is at or above the
            ' page-break level, or when cargo changes always jump. No jump is requested if a page
            ' jump has already happened.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not (glbSaltouPagina) Then
                locSaltarDePagina = True
            End If

            ' Reinicializa informacoes de quebra por cargo
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Prints the names of open levels 1..parNivel, each indented by as many spaces as its level
    ''' number, followed by a blank line. It also clears the pending heading flag.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        locImprimeCabecalho = False
        For locControle2 = 1 To parNivel
            glbSQL = String6(locTabNiveis(locControle2).Nivel, " ") _
                    & locTabNiveis(locControle2).nome
            supImprimeLinha(glbSQL, "<N>")
        Next locControle2
        Dim workFichaFinanceira As String = ""
        supImprimeLinha(workFichaFinanceira, "")
    End Sub

    ''' <summary>
    ''' Prints "code - description" of the cargo and a blank line, then clears locQuebrouCargo so
    ''' the cargo heading is printed once per change.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short _
                        , ByVal parDsCargo As String)

        glbSQL = parCdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        Dim workFichaFinanceiraCargo As String = ""
        supImprimeLinha(workFichaFinanceiraCargo, "")


        locQuebrouCargo = False
    End Sub

    ''' <summary>
    ''' Prints the total for one closing unit. Levels deeper than the totalization level and units
    ''' with no counted employees are skipped. A page jump is requested for levels at or above the
    ''' page-break level, and the heading flag is raised for the next statement.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim workFichaFinanceira As String

        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then
            Exit Sub
        End If

        If locTabNiveis(Nivel).reglidos = 0 Then
            Exit Sub
        End If

        If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not (glbSaltouPagina) Then
            locSaltarDePagina = True
        End If

        locImprimeCabecalho = True

        ' Imprime o Total do Nivel Lido, antes da quebra de nivel superior.
        If locImprimeTotal Then
            workFichaFinanceira = ""
            supImprimeLinha(workFichaFinanceira, "")
            locImprimeTotal = False
        End If

        workFichaFinanceira = "                           " & locTabNiveis(Nivel).nome

        supImprimeLinha(workFichaFinanceira, "<N><CR>")

        ' Linha de Detalhe
        locLinhadetalhe = ""

        ' The count is right-aligned in ten columns: a 5-character formatted count gets 5 leading
        ' spaces.
        locLinhadetalhe += Space(10 - Len6(Format6(locTabNiveis(Nivel).reglidos, "#,###,##0", 0, 0)))
        locLinhadetalhe += Format6(locTabNiveis(Nivel).reglidos, "#,###,##0", 0, 0) & " Contribuintes "

        supImprimeLinha(locLinhadetalhe, "")
    End Sub

    ''' <summary>
    ''' Hands the form to SUControlador; the handlers reach it through MyBase.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Controls read and updated by the handlers above: dependents checkbox, calculation-type list,
    ''' hidden select-all checkbox, fund field, button bar, cancel button, progress panel and year
    ''' field.
    ''' </summary>
    Public WithEvents chkDependente As SUControls.ISUCheckBox
    Public WithEvents lstSelecao As SUControls.ISUListBox
    Public WithEvents chkTodos As SUControls.ISUCheckBox
    Public WithEvents mskcdFundoPrevidencia As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents mskDtMov As SUControls.ISUMask

#End Region

End Class
