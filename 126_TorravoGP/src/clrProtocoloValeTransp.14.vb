' Manages two editing grids of transport companies and lines, and finds the fare for a report row.
' The trgEmpresa grid keeps company and line pairs in glfMatrizEmpresa, and the trgLotacao grid
' keeps lotação, company and line triples in glfMatrizLotacao. For each grid, Fetch reads cells
' from the array, ButtonClick opens a lookup and copies the chosen item back, and CellValidate
' checks a typed value, fills its description and stores it before refreshing the row. Values pass
' between steps through shared fields: glfTeste carries the lotação or a single space into each
' lookup, and glb-prefixed globals carry lookup settings and the selected item. ValorTarifa uses a
' row's own fare when it is positive and otherwise queries LinhaPeriodo for the row's lotação.
Imports SULibrary

Partial Public Class clrProtocoloValeTransp
    Inherits SULibrary.SUControlador

    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' The lotação mask; trgLotacao_CellValidate pads and re-edits a typed lotação with it, and
    ''' ValorTarifa formats the report's cdLotacao with it.
    ''' </summary>
    Dim glfMascara As String = ""                          'Mascara do cdLotacao
    Dim glfMascaraVale As String = ""                      'Mascara do cdLotacao pra quando é impresso os vales
    ''' <summary>
    ''' Scratch value shared by the handlers below: each one overwrites it with the unmasked lotação
    ''' or a single space just before a company or line lookup, so its content only holds right
    ''' after it is set.
    ''' </summary>
    Dim glfTeste As String = ""
    Dim glfCdMatricula As String = ""
    Dim glfSqContrato As String = ""
    Dim glfCdEmpresa As String = ""
    Dim glfCdLinha As String = ""
    ''' <summary>
    ''' Reference date text; ValorTarifa formats it month first for the LinhaPeriodo date literal,
    ''' so it must hold a value Format6 can read as a date.
    ''' </summary>
    Dim glfDtRef As String = ""
    ''' <summary>
    ''' Fixed-length string of 30 characters, so assigned text is padded or cut to that width.
    ''' </summary>
    Dim glfNm As New VBLibrary.VB6FixedString(30)
    Dim glfImprime As String = ""                          'Para imprimir resumo por matricula
    Dim glfInSuspenso As String = ""
    Dim glfLinhaDetalhe As String = ""

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub trgEmpresa_ButtonClick()
        '***************************************************************
        'DESCRIÇÃO:
        '   Obter saidas do formulario atraves do botão do grid.
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Try

            ' ColumnIndex is the column whose button was pressed; only column 1 (company) and
            ' column 3 (line) open a lookup, and any other column falls through to the selection
            ' check with nothing chosen.
            Select Case trgEmpresa.ColumnIndex

                Case 1 'Empresa Transporte

                    ' This grid has no lotação column, so a single space is passed where
                    ' trgLotacao passes the unmasked lotação.
                    glfTeste = Space(1)
                    glbParametro = glfTeste
                    ConsultaTabela("Empresas de Transporte", "")

                Case 3 'Linha Transporte

                    ' The row's company code reaches glbParametro1 through CShort and then CStr,
                    ' which drops leading zeros ("007" becomes "7"); an empty or non-numeric
                    ' company cell makes CShort throw, and the Catch hands it to supTrataErro
                    ' before any lookup opens.
                    glfTeste = Space(1)
                    glbParametro = glfTeste
                    'MENSAGEM 19/10/2004
                    glbParametro1 = CStr(CShort(glfMatrizEmpresa(trgEmpresa.RowIndex).campo1))
                    ConsultaTabela("Linhas de Transporte", "")

            End Select


            ' glbItemSelect is non-empty only when the lookup returned a choice; the item is
            ' written into the current cell, a Tab keystroke moves on, and the global is reset to
            ' Null6 so a later button press does not reuse the old choice.
            If glbItemSelect <> "" Then

                supTGItemSelect(trgEmpresa)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                'proximo CAMPO
            End If
            '-----------------------------------FIM--------------------------------

        Catch ex As Exception

            ' Errors are reported with the VB Err object, not the caught exception.
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' The grid calls this once per cell to get its text; Row indexes glfMatrizEmpresa directly and
    ''' columns 1 to 4 map to campo1 to campo4, trimmed, so the array needs an element for every row
    ''' the grid shows.
    ''' </summary>
    Public Sub trgEmpresa_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEmpresa.Fetch
        '***************************************************************
        'DESCRIÇÃO:
        '   Carrega o Grid com os valores que serao utilizados
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Try

            Select Case Col

                Case 1 'Codigo da Empresa

                    Value = Trim(glfMatrizEmpresa(Row).campo1)

                Case 2 'Descricao da Empresa

                    Value = Trim(glfMatrizEmpresa(Row).campo2)

                Case 3 'Codigo da linha

                    Value = Trim(glfMatrizEmpresa(Row).campo3)

                Case 4 'Descricao da Linha

                    Value = Trim(glfMatrizEmpresa(Row).campo4)

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgEmpresa_Enter()
        '***************************************************************
        'DESCRIÇÃO:
        '   Atribui Valores ao Grid.
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Try

            supTGGotFocus(trgEmpresa)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgEmpresa_RowInsert(ByVal Row As Integer)
        '***************************************************************
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Try

            ' Adding a row is left to IncluiNovaLinhaEmpresa; the Row argument is not passed on.
            IncluiNovaLinhaEmpresa()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgEmpresa_RowDelete(ByVal Row As Integer)
        '***************************************************************
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Try

            ' Deleting a row is left to ExcluiLinhaEmpresa; the Row argument is not passed on.
            ExcluiLinhaEmpresa()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Checks a typed company (column 1) or line (column 3), fills its description and stores the
    ''' value in glfMatrizEmpresa; Cancel = True rejects the edit, and every early exit jumps to
    ''' SaidaTrataEvento.
    ''' </summary>
    Public Sub trgEmpresa_CellValidate(ByRef Row As Integer, _
                                       ByRef Col As Short, _
                                       ByRef Value As String, _
                                       ByRef Cancel As Boolean) Handles trgEmpresa.CellValidate
        '***************************************************************
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Dim intRows As Integer

        Try

            ' supValidaCampo decides first whether the edit is checked at all; when it returns
            ' False the array is left untouched.
            If Not supValidaCampo(trgEmpresa) Then GoTo SaidaTrataEvento
            Select Case Col

                Case 1 'Empresa Transp

                    ' An unchanged company code skips the lookup and the refresh.
                    If glfMatrizEmpresa(Row).campo1 = Value Then GoTo SaidaTrataEvento

                    ' Val reads leading digits, so "12" leads to a lookup, while "", "0" or text
                    ' without leading digits becomes company "0" with description "Todas"; Value
                    ' is ByRef, so the caller receives "0".
                    If Val(Value) > 0 Then
                        glfTeste = Space(1)
                        ' LeEmpresaTransp returns the company description, or empty when it is not
                        ' found; it is called a second time to fill campo2.
                        If LeEmpresaTransp(glfTeste, Value) = "" Then
                            supSMsgBox("Empresa não cadastrada.", vbExclamation)
                            Cancel = True : GoTo SaidaTrataEvento
                        Else
                            glfMatrizEmpresa(Row).campo2 = LeEmpresaTransp(glfTeste, Value)
                        End If
                    Else
                        Value = "0"
                        glfMatrizEmpresa(Row).campo2 = "Todas"
                    End If

                    glfMatrizEmpresa(Row).campo1 = Value
                    trgEmpresa.Refresh(trgEmpresa.RowIndex)

                Case 3 'Linha Transp

                    ' As in column 1, a value whose Val is not above zero is stored as "0" with
                    ' description "Todas".
                    If Val(Value) > 0 Then
                        'PROCURA SE LINHA JA FOI DIGITADA ANTES
                        For intRows = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfMatrizEmpresa, 1)

                            If glfMatrizEmpresa(intRows).campo3 = Trim(Value) And _
                               glfMatrizEmpresa(intRows).campo1 = Trim(glfMatrizEmpresa(Row).campo1) And _
                                intRows <> Row Then
                                supSMsgBox("Linha já informada.", vbExclamation)
                                Cancel = True : GoTo SaidaTrataEvento
                            End If
                        Next
                        glfTeste = Space(1)
                        'Se linha for diferente de 0 ("Todas "), procura descrição
                        If Val(Value) = 0 Then
                            glfMatrizEmpresa(Row).campo4 = "Todas linhas"
                        Else
                            ' The line lookup is keyed by this row's company in campo1 as well as
                            ' the line, so the company has to be set before the line.
                            If LeLinhaTransp(glfTeste, glfMatrizEmpresa(Row).campo1, Value) = "" Then
                                supSMsgBox("Linha não cadastrada.", vbExclamation)
                                Cancel = True : GoTo SaidaTrataEvento
                            Else
                                glfMatrizEmpresa(Row).campo4 = LeLinhaTransp(glfTeste, glfMatrizEmpresa(Row).campo1, Value)
                            End If
                        End If
                    Else
                        Value = "0"
                        glfMatrizEmpresa(Row).campo4 = "Todas"
                    End If

                    ' The line is stored only after every check passes, so a cancelled edit leaves
                    ' campo3 and campo4 unchanged.
                    glfMatrizEmpresa(Row).campo3 = Value
                    trgEmpresa.Refresh(trgEmpresa.RowIndex)

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

' Common exit label for the GoTo jumps, after the Try block, so no further checks run.
SaidaTrataEvento:

    End Sub
    Public Sub trgLotacao_CellChange()
        '***************************************************************
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Try

            supTGCellChange(trgLotacao)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Sends a click to the column that must be filled first: description columns 2, 4 and 6 go to
    ''' the code column on their left, column 3 needs a lotação, and column 5 needs a lotação and a
    ''' company. A click on column 5 of a row that has a lotação but no company lands on column 3.
    ''' </summary>
    Public Sub TrgLotacao_click()
        '***************************************************************
        'PARAMETROS:
        '***************************************************************

        Try
            Select Case trgLotacao.ColumnIndex
                Case 2
                    trgLotacao.ColumnIndex = 1
                Case 3
                    If glfMatrizLotacao(trgLotacao.RowIndex).campo1 = "" Then
                        trgLotacao.ColumnIndex = 1
                    End If
                Case 4
                    trgLotacao.ColumnIndex = 3
                Case 5
                    If glfMatrizLotacao(trgLotacao.RowIndex).campo1 = "" Then
                        trgLotacao.ColumnIndex = 1
                    ElseIf glfMatrizLotacao(trgLotacao.RowIndex).campo3 = "" Then
                        trgLotacao.ColumnIndex = 3
                    End If
                Case 6
                    trgLotacao.ColumnIndex = 5
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgLotacao_ButtonClick()
        '**************************************************************
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Dim strLotacao As String

        Try

            Select Case trgLotacao.ColumnIndex

                Case 1

                    ' The lotação lookup is set up entirely through glb globals before
                    ' supConsultaTabela: table, displayed fields and headers, the returned field
                    ' cdLotacao, and a query limited to the current organograma and to the level
                    ' in glfInQuebraVale.
                    glbTituloConsulta = "Lotação"
                    glbNomeTabela = "Lotacao"
                    glbCampo = "[cdLotacao][nmLotacao]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdLotacao"
                    glbSQL = "SELECT * FROM Lotacao " & _
                    "WHERE cdOrganograma = " & glfCdOrganograma & _
                    " AND NrNivel = " & glfInQuebraVale & _
                    " ORDER BY cdLotacao "
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    supConsultaTabela("", Nothing)

                ' Description columns 2 and 4 have no lookup.
                Case 2 'DESCRIÇÃO

                Case 3  'EMPRESA TRANSPORTE

                    strLotacao = glfMatrizLotacao(trgLotacao.RowIndex).campo1
                    ' With a non-zero glfInQuebraVale the row's unmasked lotação becomes
                    ' glbParametro, tying the company lookup to it; with zero a single space is
                    ' passed, as in trgEmpresa.
                    If glfInQuebraVale <> 0 Then
                        glfTeste = supTiraMascara(strLotacao, glfRetorno)
                    Else
                        glfTeste = Space(1)
                    End If
                    glbParametro = glfTeste
                    ConsultaTabela("Empresas de Transporte", "")

                Case 4 'DESCRIÇÃO

                Case 5 'LINHA TRANSPORTE

                    strLotacao = glfMatrizLotacao(trgLotacao.RowIndex).campo1
                    If glfInQuebraVale <> 0 Then
                        glfTeste = supTiraMascara(strLotacao, glfRetorno)
                    Else
                        glfTeste = Space(1)
                    End If
                    glbParametro = glfTeste
                    ' The company code in campo3 goes through CShort as in trgEmpresa, so an empty
                    ' company cell throws here and the line lookup never opens.
                    glbParametro1 = CStr(CShort(glfMatrizLotacao(trgLotacao.RowIndex).campo3))
                    ConsultaTabela("Linhas de Transporte", "")


            End Select


            ' The chosen item is copied back the same way as in trgEmpresa_ButtonClick.
            If glbItemSelect <> "" Then

                supTGItemSelect(trgLotacao)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                'proximo CAMPO
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Columns 1 to 6 map to campo1 to campo6 of glfMatrizLotacao: lotação and its description,
    ''' company and its description, line and its description.
    ''' </summary>
    Public Sub trgLotacao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgLotacao.Fetch
        '***************************************************************
        'DESCRIÇÃO:
        '   Carrega o Grid de Lotação com os valores que serao utilizados
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Try

            Select Case Col

                Case 1
                    Value = Trim(glfMatrizLotacao(Row).campo1)
                Case 2
                    Value = Trim(glfMatrizLotacao(Row).campo2)
                Case 3
                    Value = Trim(glfMatrizLotacao(Row).campo3)
                Case 4
                    Value = Trim(glfMatrizLotacao(Row).campo4)
                Case 5
                    Value = Trim(glfMatrizLotacao(Row).campo5)
                Case 6
                    Value = Trim(glfMatrizLotacao(Row).campo6)

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgLotacao_Enter()
        '***************************************************************
        'DESCRIÇÃO:
        '   Atribui Valores ao Grid de Lotação.
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Try

            supTGGotFocus(trgLotacao)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgLotacao_RowInsert(ByVal Row As Integer)
        '***************************************************************
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Try

            ' Adding and deleting rows is left to IncluiNovaLinhaLotacao and ExcluiLinhaLotacao;
            ' the Row argument is not passed on.
            IncluiNovaLinhaLotacao()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgLotacao_RowDelete(ByVal Row As Integer)
        '***************************************************************
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Try

            ExcluiLinhaLotacao()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Checks lotação (column 1), company (column 3) and line (column 5) of a trgLotacao row, each
    ''' depending on the ones before it, and fills the description in the next campo. A value is
    ''' stored only after all of its checks pass.
    ''' </summary>
    Public Sub trgLotacao_CellValidate(ByRef Row As Integer, _
                                       ByRef Col As Short, _
                                       ByRef Value As String, _
                                       ByRef Cancel As Boolean) Handles trgLotacao.CellValidate
        '***************************************************************
        'PARÂMETROS:
        '   INPUT - Descrição
        '           <Nome> - <Descrição>
        '           OUTPUT - Descrição
        '           <Nome> - <Descrição>
        '           INPUT/OUTPUT -  Descrição
        '           <Nome> - <Descrição>
        '***************************************************************

        Dim intRows As Integer
        Dim strAuxiliar As String = ""

        Try

            If Not supValidaCampo(trgLotacao) Then GoTo SaidaTrataEvento
            Select Case Col

                Case 1 'Ind Func

                    If Value <> "" Then

                        ' A value containing a dot is treated as already masked and is unmasked
                        ' first, so masked and plain typing compare the same way with the stored
                        ' campo1.
                        If InStr(Value, ".") > 0 Then
                            strAuxiliar = supTiraMascara(Value, glfRetorno)
                        Else
                            strAuxiliar = Value
                        End If

                        'não realiza o tratamento se o conteudo da celula permanece o mesmo antes de entrar na rotina
                        If glfMatrizLotacao(Row).campo1 = strAuxiliar Then GoTo SaidaTrataEvento

                        ' The plain code is padded with "0" to the mask and then re-masked; its
                        ' length must match Monta_Lotacao for this organograma and level, which
                        ' rejects a code of a different level.
                        strAuxiliar = supCompletaMascara(strAuxiliar, glfMascara, "0")

                        strAuxiliar = supEditaMascara(strAuxiliar, glfMascara)

                        If VBLibrary.VB6Methods.Len6(Trim(strAuxiliar)) <> VBLibrary.VB6Methods.Len6(modGPLIB.Monta_Lotacao(glfCdOrganograma, glfInQuebraVale)) Then
                            supSMsgBox("Lotação inválida.", vbExclamation)
                            Cancel = True
                            GoTo SaidaTrataEvento
                        End If
                        ' ProcuraLotacaoOrganograma returns the description, or empty when the
                        ' lotação is not in the organograma; it is called again to fill campo2.
                        If modGPLIB.ProcuraLotacaoOrganograma(glfCdOrganograma, strAuxiliar) = "" Then
                            supSMsgBox("Lotação não cadastrada.", vbExclamation)
                            Cancel = True
                            GoTo SaidaTrataEvento
                        Else
                            glfMatrizLotacao(Row).campo2 = modGPLIB.ProcuraLotacaoOrganograma(glfCdOrganograma, strAuxiliar)
                        End If

                    End If

                    ' An empty cell skips every check, so campo1 becomes empty.
                    glfMatrizLotacao(Row).campo1 = strAuxiliar
                    trgLotacao.Refresh(trgLotacao.RowIndex)

                Case 2 'DESCRIÇÃO

                Case 3 'Empresa Transp

                    If Value <> "" Then

                        ' The company lookup is tied to the row's unmasked lotação only when
                        ' glfInQuebraVale is non-zero; an empty company skips the lookup and
                        ' stores an empty campo3.
                        If glfInQuebraVale <> 0 Then
                            glfTeste = supTiraMascara(glfMatrizLotacao(Row).campo1, glfRetorno)
                        Else
                            glfTeste = Space(1)
                        End If
                        If LeEmpresaTransp(glfTeste, Value) = "" Then
                            supSMsgBox("Empresa não cadastrada.", vbExclamation)
                            Cancel = True : GoTo SaidaTrataEvento
                        Else
                            glfMatrizLotacao(Row).campo4 = LeEmpresaTransp(glfTeste, Value)
                        End If

                    End If

                    glfMatrizLotacao(Row).campo3 = Value
                    trgLotacao.Refresh(trgLotacao.RowIndex)

                Case 4 'DESCRIÇÃO

                Case 5 'Linha Transp

                    If Value <> "" Then

                        ' Duplicate rule: another row with the same line, company and lotação is
                        ' rejected; the same line under a different lotação is allowed.
                        For intRows = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfMatrizLotacao, 1)

                            If glfMatrizLotacao(intRows).campo5 = Trim(Value) And _
                               glfMatrizLotacao(intRows).campo3 = Trim(glfMatrizLotacao(Row).campo3) And _
                               glfMatrizLotacao(intRows).campo1 = glfMatrizLotacao(Row).campo1 And _
                                intRows <> Row Then
                                supSMsgBox("Linha já informada.", vbExclamation)
                                Cancel = True : GoTo SaidaTrataEvento
                            End If
                        Next

                        ' A Val of zero, such as "0" or "00", is stored as all lines with the
                        ' fixed description "Todas linhas"; any other code is looked up with the
                        ' lotação, the company in campo3 and the line.
                        If glfInQuebraVale <> 0 Then
                            glfTeste = supTiraMascara(glfMatrizLotacao(Row).campo1, glfRetorno)
                        Else
                            glfTeste = Space(1)
                        End If
                        'Se linha for diferente de 0 ("Todas "), procura descrição
                        If Val(Value) = 0 Then
                            glfMatrizLotacao(Row).campo6 = "Todas linhas"
                        Else
                            If LeLinhaTransp(glfTeste, glfMatrizLotacao(Row).campo3, Value) = "" Then
                                supSMsgBox("Linha não cadastrada.", vbExclamation)
                                Cancel = True : GoTo SaidaTrataEvento
                            Else
                                glfMatrizLotacao(Row).campo6 = LeLinhaTransp(glfTeste, glfMatrizLotacao(Row).campo3, Value)
                            End If
                        End If

                    End If

                    ' Stored only after validation; an empty value sets campo5 to empty.
                    glfMatrizLotacao(Row).campo5 = Value
                    trgLotacao.Refresh(trgLotacao.RowIndex)

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

SaidaTrataEvento:

    End Sub

    ''' <summary>
    ''' Returns the row's own VlTarifa when it is positive; otherwise it reads VlTarifa from
    ''' LinhaPeriodo for the reference date, company, line, period and lotação, and returns 0 when
    ''' the query fails or finds no row.
    ''' </summary>
    Private Function ValorTarifa(ByRef snpRelatorio As VBLibrary.DAORecordset) As Decimal
        '----------------------------------------------------------------------
        'OBJETIVO: Retornar valor da tarifa parametrizado em LinhaPeriodo
        '          para a quebra onde o funcionario está lotado ou nas quebras
        '          acima que estão se pegando pais
        '----------------------------------------------------------------------

        Dim rst As VBLibrary.DAORecordset = Nothing

        Try

            ' With a non-zero glfInQuebraVale the report's cdLotacao is masked and then unmasked
            ' to get the lotação, and glfRetorno is compared with glfInQuebraVale; when it is
            ' greater, ProcuraLotacaoPai runs before glfTeste is used. With zero, the lotação
            ' criterion is a single space.
            If glfInQuebraVale <> 0 Then
                glfTeste = supEditaMascara( _
                  CStr(snpRelatorio("cdLotacao").Value), glfMascara)
                glfTeste = supTiraMascara(glfTeste, glfRetorno)
                If glfRetorno > glfInQuebraVale Then ProcuraLotacaoPai()
            Else
                glfTeste = Space(1)
            End If

            ' The lotação steps above run before this check, so they run even when the row's own
            ' fare is returned.
            If snpRelatorio("VlTarifa").Value > 0 Then
                ValorTarifa = snpRelatorio("VlTarifa").Value
            Else
                ' The date literal sits between # signs with the month first, as DAO SQL expects;
                ' single quotes in the lotação are doubled so the value stays inside its string
                ' literal.
                If Not supCreateRecordset( _
                  "SELECT *" & vbCrLf & _
                  "                    FROM LinhaPeriodo" & vbCrLf & _
                  "                    WHERE DtRefPeriodo = #" & VBLibrary.VB6Methods.Format6(Me.glfDtRef, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                  "                        AND CdEmpresaTransp = " & snpRelatorio("CdEmpresaTransp").Value & vbCrLf & _
                  "                        AND CdLinhaTransp = " & snpRelatorio("CdLinhaTransp").Value & vbCrLf & _
                  "                        AND CdPeriodoTransp = " & snpRelatorio("CdPeriodoTransp").Value & vbCrLf & _
                  "                        AND cdLotacao = '" & Replace(glfTeste, "'", "''") & "'", _
                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, rst) Then
                    ValorTarifa = 0
                    Exit Function
                Else
                    ' The fare comes from the first matching row; an empty result gives 0.
                    If Not rst.EOF Then
                        ValorTarifa = rst("VlTarifa").Value
                        Exit Function
                    Else
                        ValorTarifa = 0
                        Exit Function
                    End If
                End If
            End If

        Finally
            ' There is no Catch, so errors reach the caller; rst is still Nothing when the
            ' positive-fare branch returns, which is why Close is guarded.
            If rst IsNot Nothing Then
                rst.Close()
            End If
        End Try

    End Function
End Class
