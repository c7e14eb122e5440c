Imports System.Math
Imports VBLibrary '(MÓDULO COM FUNÇÕES MATEMÁTICAS, FINANCEIRAS, MANIPULAÇÃO DE VETORES, MATRIZES, ARQUIVOS, STRINGS, ETC)

Imports SULibrary
Imports SUControls

Imports GP.Comum
Imports System.Windows.Forms


Partial Public Class clrImprimeEvento
    Inherits SULibrary.SUControlador

#Region "Form Variables"

    Public Property sbbButtonBar As SUControls.ISUButtonBar

#End Region


#Region "PARTE X - TGRID "

    ''VARIÁVEIS GLOBAIS AO TRIGGER

    Dim dadosSelecaoFuncionario As New Seleciona

    Dim LocMatricula As String = ""
    ''' <summary>
    ''' Holds the one-letter nature of the event last validated: "P" for Pessoal, "C" for
    ''' Contratual.
    ''' </summary>
    Dim locNatureza As New VB6FixedString(1)

    ''VARIÁVEIS REFERENTES A PRIMEIRA TAB

    Dim locLinha As String = ""
    Dim locDtRef As String = ""

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub TrgEvento_ButtonClick() '(BOTÃO FLUTUANTE DA TGRID) (INSERIDO PELO WIZARD)

        ''DECLARAÇÃO DE VARIÁVEIS

        Try

            ''INICIALIZAÇÃO DE VARIÁVEIS NECESSÁRIAS PARA SELEÇÃO

            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            ''BOTÃO DE SELEÇÃO (COLUNA 1)

            If TrgEvento.ColumnIndex = 1 Then

                ''INICIALIZA VARIÁVEIS PARA CHAMADA DE TELA DE SELEÇÃO

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                glbTituloConsulta = "Evento"
                glbNomeTabela = "Evento"
                ' glbCampo, glbNomeColunas and glbTamanhoColunas are read as parallel lists, so
                ' each has four entries in the same column order.
                glbCampo = "[cdEvento] @[dsEvento] [inNaturezaEvento] [inFichaRegistro]"
                glbNomeColunas = "[Código] [Descrição] [Natureza] [Ficha]"
                glbTamanhoColunas = "7 50 9 14"
                glbRetorno = "cdEvento"

                glbSQL = "SELECT * from Evento "
                If Not optNatTodos.Value Then
                    glbSQL = glbSQL & " where inNaturezaEvento=" & If(optNatPessoal.Value, """P""", """C""")
                End If

                supConsultaTabela("", Nothing)

                ''EXIBE A SELEÇÃO DA CONSULTA (bastante utilizado)

                If glbItemSelect <> "" Then

                    ' Only the code is written to the cell here. Descriptions, nature and
                    ' duplicate checks come from trgEvento_CellValidate.
                    TrgEvento.Text = glbItemSelect

                    modRotinas.SendKeys("{TAB}", False) '(EVITA ERROS DE CONTROLE DA MENSAGEM DE QUE MATRICULA "NÃO" ESTÁ CADASTRADA)

                    ' Cleared so a later lookup that is closed without a choice does not pass the
                    ' "<> """ test with this stale pick.
                    glbItemSelect = VB6VariantMethods.Null6

                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ElseIf TrgEvento.ColumnIndex = 3 And locEvento(TrgEvento.RowIndex).campo1 <> "" Then

                ''INICIALIZA VARIÁVEIS PARA CHAMADA DE TELA DE PROCURA (segunda coluna da TGrid (cdOcorrencia))

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                glbTituloConsulta = "Ocorrência"
                glbNomeTabela = "EventoOcorrencia"
                glbCampo = "[cdOcorrencia] @[dsOcorrencia] [cdTexto] [nrCiclo]"
                glbNomeColunas = "[Código] [Descrição] [Texto] [Ciclo em Meses]"
                glbTamanhoColunas = "7 50 5 14"
                glbRetorno = "cdOcorrencia"
                ' CShort throws on a non-numeric code or one beyond the Short range; the Catch
                ' below reports it.
                glbSQL = "SELECT * from EventoOcorrencia where cdEvento = " & CShort(locEvento(TrgEvento.RowIndex).campo1)
                supConsultaTabela("", Nothing)

                ''EXIBE A SELEÇÃO DA CONSULTA 

                If glbItemSelect <> "" Then

                    TrgEvento.Text = glbItemSelect

                    modRotinas.SendKeys("{TAB}", False) '(EVITA ERROS DE CONTROLE DA MENSAGEM DE QUE MATRICULA "NÃO" ESTÁ CADASTRADA)

                    glbItemSelect = VB6VariantMethods.Null6

                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ElseIf TrgEvento.ColumnIndex = 5 And locEvento(TrgEvento.RowIndex).campo1 <> "" And locEvento(TrgEvento.RowIndex).campo3 <> "" Then

                ''INICIALIZA VARIÁVEIS PARA CHAMADA DE TELA DE PROCURA (terceira coluna da TGrid (cdNivel))

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                glbTituloConsulta = "Nível"
                glbNomeTabela = "EventoOcorrenciaNivel"
                glbCampo = "[cdNivel] [dsNivel]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdNivel"
                glbSQL = "SELECT * from EventoOcorrenciaNivel where cdEvento = " & CShort(locEvento(TrgEvento.RowIndex).campo1)
                glbSQL = glbSQL & " AND cdOcorrencia=" & CShort(locEvento(TrgEvento.RowIndex).campo3)
                supConsultaTabela("", Nothing)

                ''EXIBE A SELEÇÃO DA CONSULTA (bastante utilizado)

                If glbItemSelect <> "" Then

                    TrgEvento.Text = glbItemSelect

                    modRotinas.SendKeys("{TAB}", False) '(EVITA ERROS DE CONTROLE DA MENSAGEM DE QUE MATRICULA "NÃO" ESTÁ CADASTRADA)

                    glbItemSelect = VB6VariantMethods.Null6

                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End If

        Catch e As Exception

            modRotinas.supTrataErro(Err, Nothing) '(ROTINA DE TRATAMENTO DE ERROS)

        End Try

    End Sub

    ''' <summary>
    ''' Grid columns 1 to 6 map to campo1 to campo6. campo7 is never shown.
    ''' </summary>
    Public Sub trgEvento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) '(RECUPERAÇÃO DE DADOS DA TGRID) (INSERIDO PELO WIZARD)

        Try

            ' Row 0 is the header and has no backing entry.
            If TrgEvento.RowIndex = 0 Then Exit Sub '(LINHA DE CABEÇALHO)


            Select Case Col

                Case 1 '(CÓDIGO DO EVENTO)

                    Value = locEvento(Row).campo1

                Case 2 '(DESCRIÇÃO DO EVENTO)

                    Value = locEvento(Row).campo2

                Case 3 '(CÓDIGO DA OCORRENCIA)

                    Value = locEvento(Row).campo3

                Case 4 '(DESCRIÇÃO DA OCORRENCIA)

                    Value = locEvento(Row).campo4

                Case 5 '(CÓDIGO DO NÍVEL)

                    Value = locEvento(Row).campo5

                Case 6 '(DESCRIÇÃO DO NÍVEL)

                    Value = locEvento(Row).campo6

            End Select

        Catch e As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgEvento_Enter() '(INSERIDO PELO WIZARD)

        Try

            supTGGotFocus(Me.TrgEvento)

        Catch e As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgEvento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) '(INSERIDO PELO WIZARD)

        Try

            If TrgEvento.Rows > 1 Then
            End If

        Catch e As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Before a new row is added, the current row is compared with every other row. For example, if
    ''' row 1 holds event 10 with occurrence 2 and the current row holds event 10 with no
    ''' occurrence, it would also cover occurrence 2, so the insert is refused.
    ''' </summary>
    Public Sub trgEvento_RowInsert(ByVal Row As Integer) '(INSERIDO PELO WIZARD)

        Dim intSequencia As Short

        Try

            ''PRIMEIRO CONFIRMA SE O EVENTO JÁ POSSUI OCORRENCIA ZERO, CASO POSSUA É PRECISO TER OUTROS COM OCORRENCIA

            For intSequencia = 1 To VB6ArrayMethods.UBound6(locEvento, 1)

                ''VERIFICA EVENTO REPETIDO DESDE QUE O EVENTO É IGUAL MAS A LINHA NÃO É A MESMA DO CURSOR

                If Val(locEvento(intSequencia).campo1) = Val(locEvento(TrgEvento.RowIndex).campo1) And intSequencia <> TrgEvento.RowIndex Then '(VERIFICA EVENTO DUPLICADO)

                    ''DESDE QUE A OCORRENCIA DA LINHA DO CURSOR SEJA VAZIA

                    If locEvento(TrgEvento.RowIndex).campo3 = "" Then

                        supSMsgBox("Evento com ocorrência já informado!", 48)

                        ' The cursor goes back to the event column so the row can be corrected,
                        ' and no new row is added.
                        TrgEvento.ColumnIndex = 1

                        Exit Sub

                    End If

                End If


                ''VERIFICA EVENTO DUPLICADO SE FOR IGUAL AS LINHAS DO EVENTO

                If Val(locEvento(intSequencia).campo1) = Val(locEvento(TrgEvento.RowIndex).campo1) And Val(locEvento(intSequencia).campo3) = Val(locEvento(TrgEvento.RowIndex).campo3) And intSequencia <> TrgEvento.RowIndex Then '(VERIFICA EVENTO DUPLICADO)

                    ''DESDE QUE O NÍVEL DA LINHA DO CURSOR SEJA VAZIO

                    If locEvento(TrgEvento.RowIndex).campo5 = "" Then

                        ' This is the same rule one level down: a blank level would include levels
                        ' already listed for this event and occurrence.
                        supSMsgBox("Ocorrência com níveis já informada!", 48)

                        TrgEvento.ColumnIndex = 1

                        Exit Sub

                    End If

                End If

            Next

            ''CASO NÃO EXISTA NENHUM EVENTO REPETIDO APONTA NOVA LINHA

            IncluiNovaLinhaEvento()

        Catch e As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgEvento_RowDelete(ByVal Row As Integer) '(INSERIDO PELO WIZARD)

        Try

            ExcluiLinhaEvento()

        Catch e As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgEvento_KeyPress(ByRef KeyAscii As Short) '(INSERIDO PELO WIZARD)

        Try

            supTGKeyPress(Me.TrgEvento, KeyAscii)

        Catch e As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgEvento_RowChange() '(INSERIDO PELO WIZARD)

        Try

            supTGRowChange(Me.TrgEvento)

            If TrgEvento.ColumnIndex = 6 Then
                ' A new row is appended only when the cursor leaves the last column of the last
                ' row.
                If TrgEvento.RowIndex = TrgEvento.Rows Then
                    IncluiNovaLinhaEvento()
                End If
            End If

        Catch e As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgEvento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) '(INSERIDO PELO WIZARD)

        Dim intSequencia As Short

        Try

            If Not supValidaCampo(TrgEvento) Then Exit Sub

            ''Testa se os componentes abaixo possuem foco (se possuírem não ativa o "pedido"), pois os mesmos não podem ser setados Enable = Value, pois sendo assim causam erro de compatibilidade.

            If Me.Form.ActiveControl6 Is picTabs Then Exit Sub

            If Me.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            Select Case Col

                Case 1 '(CÓDIGO DO EVENTO)

                    ' A code of zero is refused as if nothing had been typed. The description is
                    ' cleared so the row does not show stale text.
                    If Value = "0" Then

                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)

                        locEvento(Row).campo2 = ""

                        Value = ""

                        TrgEvento.Refresh(0)

                        Cancel = True

                        Exit Sub

                    End If

                    ' Clearing the event code removes the whole row instead of keeping an empty
                    ' one.
                    If Value = "" Then

                        ExcluiLinhaEvento()

                        Value = ""

                    Else

                        glbItemSelect = ProcuraEvento(CShort(Value))

                        ' The two supRetiraRetorno calls are taken in order after ProcuraEvento:
                        ' the first result goes to the description and the second to the nature at
                        ' the next step, so swapping them swaps the fields.
                        locEvento(Row).campo2 = supRetiraRetorno() 'Pega Descrição do Evento

                        ' An empty description after the lookup is treated as "event not found";
                        ' the row keeps its previous event code because campo1 is only written at
                        ' the end of this branch.
                        If locEvento(Row).campo2 = "" Then

                            supSMsgBox("Evento não cadastrado.", 48)

                            locEvento(Row).campo2 = ""

                            TrgEvento.Refresh(0)

                            modRotinas.SendKeys("{HOME}", False)

                            Cancel = True

                            Exit Sub

                        End If

                        '(PROCURA A NATUREZA DO EVENTO PARA TRABALHAR DE ACORDO COM O FORMULÁRIO)

                        locNatureza.Value = supRetiraRetorno()

                        If Not optNatTodos.Value Then
                            If optNatPessoal.Value = True And locNatureza.Value = "C" Then
                                supSMsgBox("Este Evento é Contratual!", 48)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If

                            If optNatContratual.Value = True And locNatureza.Value = "P" Then
                                supSMsgBox("Este Evento é Pessoal!", 48)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        If chkCicloVencido.Value = 1 Then

                            ' Occurrence 0 asks whether the event has any occurrence with cycle
                            ' control.
                            If Not Tem_Ciclo(CShort(Value), 0) Then

                                supSMsgBox("Este evento não dispõe de nenhuma ocorrência com controle de ciclo!", 48)

                                modRotinas.SendKeys("{HOME}", False)

                                Cancel = True

                                Exit Sub

                            End If

                        End If

                        ' An event that is already listed with a blank occurrence covers all of
                        ' its occurrences, so it cannot be entered again. The same event on other
                        ' rows with specific occurrences is still allowed.
                        For intSequencia = 1 To VB6ArrayMethods.UBound6(locEvento, 1)

                            ''VERIFICA SE DIGITOU O EVENTO, DESDE QUE NÃO SELECIONE A MESMA LINHA QUE JÁ POSSUI O EVENTO

                            If Val(locEvento(intSequencia).campo1) = Val(Value) And intSequencia <> Row Then

                                If locEvento(intSequencia).campo3 = "" Then

                                    supSMsgBox("Evento com todas as ocorrências já informado!", 48)

                                    modRotinas.SendKeys("{HOME}", False)

                                    Cancel = True

                                    Exit Sub

                                End If

                            End If

                        Next

                        ' The event code is stored only after every check has passed, so any
                        ' Cancel above leaves the row's earlier code in place.
                        locEvento(Row).campo1 = Value

                    End If

                    TrgEvento.Refresh(TrgEvento.RowIndex)

                Case 3 '(CÓDIGO DA OCORRENCIA)

                    If Value = "" Then

                        ' When the overdue-cycle filter is on, each row must name a specific
                        ' occurrence, because the cycle belongs to the occurrence.
                        If chkCicloVencido.Value = 1 Then

                            supSMsgBox("É necessário informar a ocorrência!", 48)

                            modRotinas.SendKeys("{HOME}", False)

                            Cancel = True

                            Exit Sub

                        End If

                        ' A blank occurrence turns the row into "all occurrences", so any level
                        ' and cycle picked for the old occurrence no longer apply.
                        locEvento(Row).campo3 = ""
                        locEvento(Row).campo4 = ""
                        locEvento(Row).campo5 = ""
                        locEvento(Row).campo6 = ""
                        locEvento(Row).campo7 = ""


                    Else

                        '(VERIFICA SE O EVENTO FOI INFORMADO)

                        If locEvento(Row).campo1 <> "" Then

                            glbItemSelect = ProcuraEventoOcorrencia(CShort(locEvento(Row).campo1), CShort(Value))

                            locEvento(Row).campo4 = supRetiraRetorno()


                            ' The zero check comes after the lookup, so campo4 has already been
                            ' filled by then. It is overwritten once a valid code is accepted.
                            If Value = "0" Then

                                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)

                                locEvento(Row).campo3 = ""

                                Value = ""

                                TrgEvento.Refresh(0)

                                Cancel = True

                                Exit Sub

                            End If

                            ' An empty description after the lookup means this event has no such
                            ' occurrence.
                            If locEvento(Row).campo4 = "" Then

                                supSMsgBox("Ocorrência não cadastrada.", 48)

                                modRotinas.SendKeys("{HOME}", False)

                                locEvento(Row).campo4 = ""

                                TrgEvento.Refresh(0)

                                Cancel = True

                                Exit Sub

                            End If

                            If chkCicloVencido.Value = 1 Then

                                If Not Tem_Ciclo(CShort(locEvento(Row).campo1), CShort(Value)) Then

                                    supSMsgBox("Esta ocorrência não dispõe de controle de ciclo!", 48)

                                    modRotinas.SendKeys("{HOME}", False)

                                    Cancel = True

                                    Exit Sub

                                Else

                                    locEvento(Row).campo7 = locCiclo

                                End If

                            End If

                            locEvento(Row).campo3 = Value

                            ' Occurrences without levels get their level fields cleared, so a
                            ' level left from an earlier occurrence does not survive the change.
                            If Tem_Nivel(CShort(locEvento(Row).campo1), CShort(Value)) Then

                                TrgEvento.Column(5).Editable = True

                            Else

                                locEvento(Row).campo5 = ""
                                locEvento(Row).campo6 = ""

                            End If

                        End If

                        ' A row that already holds this event and occurrence with a blank level
                        ' covers all levels, so the pair cannot be repeated.
                        For intSequencia = 1 To VB6ArrayMethods.UBound6(locEvento, 1)

                            ''VERIFICA SE DIGITOU O EVENTO/OCORRENCIA, DESDE QUE NÃO SELECIONE A MESMA LINHA QUE JÁ POSSUI O EVENTO

                            If Val(locEvento(intSequencia).campo1) = Val(locEvento(Row).campo1) And Val(locEvento(intSequencia).campo3) = Val(Value) And intSequencia <> Row Then

                                If locEvento(intSequencia).campo5 = "" Then

                                    supSMsgBox("Ocorrência com todos os níveis já informada!", 48)

                                    modRotinas.SendKeys("{HOME}", False)

                                    Cancel = True

                                    Exit Sub

                                End If


                            End If

                        Next

                    End If

                    TrgEvento.Refresh(TrgEvento.RowIndex)

                Case 5 '(CÓDIGO DO NÍVEL)

                    ''Se o código da ocorrência estiver Nulo\Vazio não deve pedir o nível

                    If locEvento(Row).campo3 = "" Then

                        Value = ""

                    End If

                    If Value <> "" Then

                        locEvento(Row).campo6 = ProcuraEventoNivel(CShort(locEvento(Row).campo1), CShort(locEvento(Row).campo3), CShort(Value))

                        If Value = "0" Then

                            supSMsgBox("Este campo tem conteúdo obrigatório.", 48)

                            locEvento(Row).campo5 = ""

                            Value = ""

                            TrgEvento.Refresh(0)

                            Cancel = True

                            Exit Sub

                        End If

                        If locEvento(Row).campo6 = "" Then

                            supSMsgBox("Nível não cadastrado.", 48)

                            modRotinas.SendKeys("{HOME}", False)

                            locEvento(Row).campo6 = ""

                            TrgEvento.Refresh(0)

                            Cancel = True

                            Exit Sub

                        End If

                        ' Here only the exact event, occurrence and level triple counts as a
                        ' duplicate.
                        For intSequencia = 1 To VB6ArrayMethods.UBound6(locEvento, 1)

                            ''VERIFICA SE DIGITOU O EVENTO/OCORRENCIA/NÍVEL, DESDE QUE NÃO SELECIONE A MESMA LINHA QUE JÁ POSSUI O EVENTO

                            If Val(locEvento(intSequencia).campo1) = Val(locEvento(Row).campo1) And Val(locEvento(intSequencia).campo3) = Val(locEvento(Row).campo3) And Val(locEvento(intSequencia).campo5) = Val(Value) And intSequencia <> Row Then

                                supSMsgBox("Nível já informado!", 48)

                                modRotinas.SendKeys("{HOME}", False)

                                Cancel = True

                                Exit Sub

                            End If

                        Next

                    Else

                        ' When no level is given, the level description holds a single space
                        ' rather than an empty string.
                        locEvento(Row).campo6 = " "

                    End If

                    locEvento(Row).campo5 = Value

                    TrgEvento.Refresh(TrgEvento.RowIndex)

            End Select

        Catch e As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try

            ' Leaving the tab is blocked while ValidaTab reports the current tab as invalid.
            If Not modRotinasForms.ValidaTab(Me.Form, picTabs) Then
                Cancel = True
            End If

        Catch e As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region


End Class
