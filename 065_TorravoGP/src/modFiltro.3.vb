' Returns, as a string, the content of one field for the current record set, picked by table name
' (PTabela) and column (PCampo), and read from the shared ArraySnapshot cursors, from
' ArrayCadastroVariavel, from the calculated verba arrays or from global reference values. PFiltro
' selects between two modes. In filter mode (nonzero), tables that hold many rows per person are
' scanned, and the call answers "-1" if any row satisfies ValidaConteudoOcorrencia, or "0" if none
' does. In the other mode, the value comes from the current row or from the POcorrencia-th row.
' Scanning branches move the shared cursors and rewind them with MoveFirst before leaving. The
' ByRef POcorrenciasSalvas carries matched row positions from one call to the next, so the order
' of calls matters for the two tables that use it.
Option Strict Off
Option Explicit On

Imports GP.Extensoes
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modFILTRO

    'Função que retorna o conteúdo do filtro
    Public Function BuscaConteudo(PTabela As String,
                                  PCampo As Object,
                                  PTipo As Object,
                                  pTamanho As Short,
                                  PDecimais As Short,
                                  ByRef PVerba As Object,
                                  PcdCampo As Short,
                                  PSequencia As Object,
                                  PConteudo As Object,
                                  PdsFormula As Object,
                                  POcorrencia As Short,
                                  PvarTabela As Object,
                                  PFiltro As Short,
                                  POperador As Object,
                                  PCalculo As Object,
                                  PTipoCalculo As Object,
                                  PSeqHabilitacao As Object,
                                  dadosSelecaoFuncionario As Seleciona,
                                  Optional ByRef POcorrenciasSalvas As String = "") As String

        '
        ' Verifica se é utilizado um array de TClientCursor, CadastroVariável
        If Val(PvarTabela) > 0 Then PTabela = "CADASTROVARIAVEL"
        '
        Dim vlConteudo As String = ""
        ' Counts the rows visited, starting at 1, so that the current row can be compared with
        ' POcorrencia in the occurrence loops.
        Dim I As Short
        ' Collects "#position#" tokens for the rows that matched in the HISTORICOAFASTAMENTO and
        ' FERIAS filter scans. It is written back to POcorrenciasSalvas before returning.
        Dim vlOcorrencias As String = ""

        ' PVerba is ByRef, so the caller's variable is also turned into a number here. Val reads
        ' the leading digits, so "12abc" becomes 12 and a non-numeric value becomes 0. Later
        ' branches treat PVerba = 0 as "no verba given" and fall back on PConteudo.
        PVerba = Val(PVerba)
        vlConteudo = ""

        ' UCase makes the table match case-insensitive. A table name that matches no Case leaves
        ' vlConteudo empty, and it still goes through the type formatting and validation at the
        ' end.
        Select Case UCase(PTabela)
            Case "HISTORICOSALARIAL"
                ' Historical salary fields are read from snapshot 50 through the shared
                ' null-checking helper.
                vlConteudo = BuscaConteudoValidaNulo(50, PCampo)
            Case "SISTEMA"
                ' For the system pseudo-table, PcdCampo alone picks the value and PCampo is
                ' ignored. A code not listed here leaves vlConteudo as "".
                Select Case PcdCampo
                    Case 459 'Folha mensal.
                        ' Returns the global reference date as stored, with no formatting beyond
                        ' what PTipo applies at the end.
                        vlConteudo = glbDtRef
                    Case 460 'Mês de competência por extenso.
                        ' Format6 with "mm" pulls the month number out of the reference date, and
                        ' MesExtenso turns that number into the month's name.
                        vlConteudo = MesExtenso(Format6(glbDtRef, "mm", 0, 0))
                    Case 461 'Folha de Pagamento De.
                        ' dtDe and dtAte come from the selection structure passed in by the
                        ' caller, not from any cursor.
                        vlConteudo = dadosSelecaoFuncionario.dtDe
                    Case 462 'Mês Extenso De.
                        vlConteudo = MesExtenso(Format6(dadosSelecaoFuncionario.dtDe, "mm", 0, 0))
                    Case 463 'Data de competência.
                        vlConteudo = dadosSelecaoFuncionario.dtAte
                    Case 546 'Mês Extenso Até
                        vlConteudo = MesExtenso(Format6(dadosSelecaoFuncionario.dtAte, "mm", 0, 0))
                    Case 580 'Filtro por situação.
                        ' The upper bound is used directly as a Boolean: any nonzero bound counts
                        ' as True and selects element 1. A bound of 0 gives "".
                        If UBound6(GlbSituacao, 1) Then
                            vlConteudo = GlbSituacao(1)
                        Else
                            vlConteudo = ""
                        End If
                    Case 600
                        ' Codes 600 to 602 differ only in the constant handed to
                        ' DependenteVerbaGerador; its result is returned as is.
                        vlConteudo = DependenteVerbaGerador(1158)
                    Case 601
                        vlConteudo = DependenteVerbaGerador(1004)
                    Case 602
                        vlConteudo = DependenteVerbaGerador(1166)
                    Case 622
                        ' Returns the calculation type that was passed in, unchanged.
                        vlConteudo = PTipoCalculo
                    Case 623
                        ' Looks up the description for the passed calculation type, using the code
                        ' column and description column named here.
                        vlConteudo = BuscaDescricao("TipoCalculo", PTipoCalculo, "cdTipoCalculo", "dsTipoCalculo", "")
                    Case 624
                        vlConteudo = PSeqHabilitacao
                End Select
            Case "FUNCIONARIO"
                ' With no current employee row, Exit Select leaves vlConteudo empty. A numeric
                ' PTipo then turns it into "0" at the end.
                If ArraySnapshot(0).EOF Then Exit Select
                Select Case PcdCampo
                    Case 360
                        ' Checks for null before calling Len6 or Mid, because both would receive a
                        ' database null.
                        If IsNull(ArraySnapshot(0).Fields(PCampo).Value) Then
                            vlConteudo = ""
                        Else
                            ' Keeps every character except the last: a value "12345" has length 5,
                            ' so Mid(value, 1, 4) gives "1234".
                            vlConteudo = Mid(ArraySnapshot(0).Fields(PCampo).Value, 1, Len6(ArraySnapshot(0).Fields(PCampo).Value) - 1)
                        End If
                    Case 361
                        If IsNull(ArraySnapshot(0).Fields(PCampo).Value) Then
                            vlConteudo = ""
                        Else
                            ' Complements field 360: Mid starting at the last position returns
                            ' only the final character, so "12345" gives "5".
                            vlConteudo = Mid(ArraySnapshot(0).Fields(PCampo).Value,
                                                              Len6(ArraySnapshot(0).Fields(PCampo).Value))
                        End If
                    Case 581 'tipoContrato
                        If IsNull(ArraySnapshot(0).Fields(PCampo).Value) Then
                            vlConteudo = ""
                        Else
                            ' Turns the stored one-letter contract code into its label. Any other
                            ' code is returned as stored.
                            Select Case ArraySnapshot(0).Fields(PCampo).Value
                                Case "M"
                                    vlConteudo = "Mensalista"
                                Case "D"
                                    vlConteudo = "Diarista"
                                Case "H"
                                    vlConteudo = "Horista"
                                Case "T"
                                    vlConteudo = "Tarefa"
                                Case Else
                                    vlConteudo = ArraySnapshot(0).Fields(PCampo).Value
                            End Select
                        End If
                    Case 706 'tipoNecessidade
                        If IsNull(ArraySnapshot(0).Fields(PCampo).Value) Then
                            vlConteudo = ""
                        Else
                            ' This mapping has no Case Else, so a code other than N, B or P leaves
                            ' vlConteudo as "".
                            Select Case ArraySnapshot(0).Fields(PCampo).Value
                                Case "N"
                                    vlConteudo = "Não Aplicável"
                                Case "B"
                                    vlConteudo = "Beneficiário Reabilitado"
                                Case "P"
                                    vlConteudo = "Portador de Deficiência Habilitado"
                            End Select
                        End If
                    Case 582 'tipoColocacao
                        If IsNull(ArraySnapshot(0).Fields(PCampo).Value) Then
                            vlConteudo = ""
                        Else
                            Select Case ArraySnapshot(0).Fields(PCampo).Value
                                ' The stored value is compared as a number. 0 becomes a single
                                ' space, -1 becomes "Folha", and any other value is returned as
                                ' stored.
                                Case 0
                                    vlConteudo = " "
                                Case -1
                                    vlConteudo = "Folha"
                                Case Else
                                    vlConteudo = ArraySnapshot(0).Fields(PCampo).Value
                            End Select
                        End If
                    Case 583 'Pagamento Identidade Funcional
                        If IsNull(ArraySnapshot(0).Fields(PCampo).Value) Then
                            vlConteudo = ""
                        Else
                            ' "N" becomes a single space rather than an empty string, and "S"
                            ' becomes "Cartão". Other codes pass through.
                            Select Case ArraySnapshot(0).Fields(PCampo).Value
                                Case "N"
                                    vlConteudo = " "
                                Case "S"
                                    vlConteudo = "Cartão"
                                Case Else
                                    vlConteudo = ArraySnapshot(0).Fields(PCampo).Value
                            End Select
                        End If
                    Case Else
                        ' Any other employee field is read from the current row of snapshot 0
                        ' through BuscaConteudoValidaNulo.
                        vlConteudo = BuscaConteudoValidaNulo(0, PCampo)

                End Select
            Case "PESSOA"
                ' The person's field is read first. Only for campo 48 is the stored letter then
                ' turned into a sign: "P" gives "+" and "N" gives "-". Other letters stay as read.
                vlConteudo = BuscaConteudoValidaNulo(0, PCampo)
                If PcdCampo = 48 Then
                    Select Case vlConteudo
                        Case "P"
                            vlConteudo = "+"
                        Case "N"
                            vlConteudo = "-"
                    End Select
                End If
                'COMPLEMENTO
            Case "CARGO"
                ' Position, CBO and CBO group fields all come from the same snapshot, index 1.
                vlConteudo = BuscaConteudoValidaNulo(1, PCampo)
            Case "CBOCARGO"
                vlConteudo = BuscaConteudoValidaNulo(1, PCampo)
            Case "GRUPOCBOCARGO"
                vlConteudo = BuscaConteudoValidaNulo(1, PCampo)
            Case "LOCAL"
                ' In filter mode, the location field is read straight from the current row of
                ' snapshot 4, with no lookup by code.
                If PFiltro Then
                    vlConteudo = BuscaConteudoValidaNulo(4, PCampo)
                Else
                    '----------------------
                    ' Tratamento para o campo Lotação caso seja passada o código da Lotação
                    '
                    If PConteudo > 0 Then
                        ' When PConteudo carries a location code, a matching current row is read
                        ' directly. Otherwise BuscaLotacaoFiltro gets the current row's code, the
                        ' requested code and the field, and resolves the value from those.
                        If ArraySnapshot(4).Fields("cdLotacao").Value = PConteudo Then
                            ' Checks for null before assigning, so a missing value becomes ""
                            ' rather than a null.
                            If IsNull(ArraySnapshot(4).Fields(PCampo).Value) Then
                                vlConteudo = ""
                            Else
                                vlConteudo = ArraySnapshot(4).Fields(PCampo).Value
                            End If
                        Else
                            ' Gets the current row's cdLotacao and the requested code, so the
                            ' value is resolved for a different location than the one the cursor
                            ' is on.
                            vlConteudo = BuscaLotacaoFiltro(ArraySnapshot(4).Fields("cdLotacao").Value, PConteudo, PCampo)
                        End If
                    Else
                        ' A zero or negative PConteudo means no specific location was asked for,
                        ' so the current row is used.
                        vlConteudo = BuscaConteudoValidaNulo(4, PCampo)
                    End If
                    '----------------------
                End If
            Case "NACIONALIDADE"
                ' Nationality is read from the current row of snapshot 8.
                vlConteudo = BuscaConteudoValidaNulo(8, PCampo)
            Case "NASCIMENTO"
                ' Birth data is read from the current row of snapshot 20.
                vlConteudo = BuscaConteudoValidaNulo(20, PCampo)
            Case "ESCALATRABALHO", "ESCALA"
                ' Both table names map to snapshot 5. The rest-scale table below uses snapshot 6.
                vlConteudo = BuscaConteudoValidaNulo(5, PCampo)
            Case "ESCALAREPOUSO"
                vlConteudo = BuscaConteudoValidaNulo(6, PCampo)

            Case "VINCULOEMPREGATICIO"
                ' The two employment-link tables are separate snapshots: 12 here and 13 for
                ' VINCULORAIS.
                vlConteudo = BuscaConteudoValidaNulo(12, PCampo)
            Case "VINCULORAIS"
                vlConteudo = BuscaConteudoValidaNulo(13, PCampo)


            Case "CARGOSALARIOFAIXA", "CARGOSALARIOFAIXAGRUPO", "SALARIOESTRUTURA"
                ' These three names share snapshot 11 with SALARIOFAIXA, so they read the same
                ' current row.
                vlConteudo = BuscaConteudoValidaNulo(11, PCampo)
            Case "SALARIOFAIXA"
                ' A formula that trims to "& #" is handled like an empty formula: both read the
                ' current row of snapshot 11.
                If Trim(PdsFormula) <> "& #" Then
                    If Trim(PdsFormula) = "" Then
                        vlConteudo = BuscaConteudoValidaNulo(11, PCampo)
                    Else
                        ' When a real formula is given, an empty cursor yields "". Otherwise
                        ' BuscaFaixaFiltro gets the current cdFaixaSalarial together with the
                        ' formula and the field.
                        If ArraySnapshot(11).EOF Then
                            vlConteudo = ""
                        Else
                            vlConteudo = BuscaFaixaFiltro(ArraySnapshot(11).Fields("cdFaixaSalarial").Value, PdsFormula, PCampo)
                        End If
                    End If
                Else
                    vlConteudo = BuscaConteudoValidaNulo(11, PCampo)
                End If
            Case "DEPENDENTE", "GRAUDEPENDENCIA"
                ' In filter mode, the dependents are scanned, and the result is "-1" as soon as
                ' one dependent's value passes ValidaConteudoOcorrencia, or "0" if none does.
                If PFiltro Then
                    ' With no dependent rows, the function returns without assigning a result.
                    ' This also skips the PTipo formatting and the validation at the end.
                    If ArraySnapshot(2).EOF Then Exit Function

                    ' The result is preset to "0" so that a full scan without a match returns "0".
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(2).EOF
                        ' Campos 694 to 699 are computed by funRetornaCampoDependentes from the
                        ' cdPessoa of the employee row in snapshot 0, not from the dependent row
                        ' the loop is on.
                        If (PcdCampo = 694 Or PcdCampo = 695 Or PcdCampo = 696 Or PcdCampo = 697 Or PcdCampo = 698 Or PcdCampo = 699) Then
                            vlConteudo = funRetornaCampoDependentes(ArraySnapshot(0).Fields("cdPessoa").Value, PcdCampo)
                        Else
                            vlConteudo = BuscaConteudoValidaNulo(2, PCampo)
                        End If
                        ' The first row that satisfies the operator and content stops the scan, so
                        ' later rows are not examined.
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArraySnapshot(2).MoveNext()
                    Loop
                    ' The cursor is rewound so that the next reader of snapshot 2 starts at the
                    ' first dependent. Exit Function then returns the "0"/"-1" flag, without the
                    ' formatting below.
                    ArraySnapshot(2).MoveFirst()
                    Exit Function
                Else
                    ' POcorrencia 0 means the cursor's current row. Any other value is a 1-based
                    ' row number counted from where the cursor stands.
                    If POcorrencia = 0 Then
                        If (PcdCampo = 694 Or PcdCampo = 695 Or PcdCampo = 696 Or PcdCampo = 697 Or PcdCampo = 698 Or PcdCampo = 699) Then
                            vlConteudo = funRetornaCampoDependentes(ArraySnapshot(0).Fields("cdPessoa").Value, PcdCampo)
                        Else
                            vlConteudo = BuscaConteudoValidaNulo(2, PCampo)
                        End If
                    Else
                        If ArraySnapshot(2).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(2).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                ' The same campos 694 to 699 are computed from the employee's
                                ' cdPessoa here too, so for them the chosen occurrence does not
                                ' change the value.
                                If (PcdCampo = 694 Or PcdCampo = 695 Or PcdCampo = 696 Or PcdCampo = 697 Or PcdCampo = 698 Or PcdCampo = 699) Then
                                    vlConteudo = funRetornaCampoDependentes(ArraySnapshot(0).Fields("cdPessoa").Value, PcdCampo)
                                Else
                                    vlConteudo = BuscaConteudoValidaNulo(2, PCampo)
                                End If
                                Exit Do
                            End If
                            ArraySnapshot(2).MoveNext()
                        Loop
                        ' The cursor is rewound after the walk so that the next occurrence request
                        ' counts from the first row again.
                        ArraySnapshot(2).MoveFirst()
                    End If
                End If
            Case "ESTADOCIVIL"
                ' Marital status is read only when snapshot 3 has a current row. Otherwise the
                ' value stays "".
                If ArraySnapshot(3).EOF Then Exit Select
                vlConteudo = BuscaConteudoValidaNulo(3, PCampo)
                'logradouro
            Case "UNIDADEFEDERACAO", "LOGRADOURO", "POSICAOLOGRADOURO", "TIPOLOGRADOURO", "BAIRRO",
                 "ENDERECOPESSOA", "MUNICIPIO"
                ' An empty address cursor or a null field leaves vlConteudo as "", before any
                ' special handling.
                If ArraySnapshot(9).EOF Then Exit Select
                If IsNull(ArraySnapshot(9).Fields(PCampo).Value) Then Exit Select

                If PcdCampo = 158 Then '' Esse campo já não exite mais na versão atual.
                    ' Se LOGRADOURONOME estiver vazio, procurar no CID
                    If IsNull(ArraySnapshot(9).Fields(PCampo).Value) Then
                        vlConteudo = ""
                        Exit Select
                    Else
                        ' A value that is blank after trimming is returned untrimmed. The "" &
                        ' prefix turns the field value into a string.
                        If Trim(ArraySnapshot(9).Fields(PCampo).Value) = "" Then
                            vlConteudo = "" & ArraySnapshot(9).Fields(PCampo).Value
                            Exit Select
                        Else
                            ' Puts the trimmed street-type column, then a space, in front of the
                            ' name. For example, a type " R " and a name "Central" give "R
                            ' Central".
                            vlConteudo = Trim(ArraySnapshot(9).Fields("NaTipoLogradouro").Value) & " " & ArraySnapshot(9).Fields(PCampo).Value
                            Exit Select
                        End If
                    End If
                Else
                    ' All other address fields come straight from the current row of snapshot 9.
                    vlConteudo = BuscaConteudoValidaNulo(9, PCampo)
                End If
            Case "VERBA"
                If PFiltro Then
                    ' Both sides are upper-cased, so the field name matches whatever its casing.
                    ' An unlisted field leaves vlConteudo as "".
                    Select Case UCase(PCampo)
                        Case UCase("cdVerba")
                            ' After the Val at the top, PVerba 0 means no verba was given, so the
                            ' filter content is used as the verba code instead. Val makes it
                            ' numeric.
                            If PVerba = 0 Then
                                vlConteudo = Val(PConteudo)
                            Else
                                vlConteudo = PVerba
                            End If
                        Case UCase("dsVerba")
                            If PVerba = 0 Then
                                ' Procuraverba receives "D" for the dsVerba field and "A" for the
                                ' dsAbreviada field, with the same code-selection rule as cdVerba.
                                vlConteudo = Procuraverba(PConteudo, "D")
                            Else
                                vlConteudo = Procuraverba(PVerba, "D")
                            End If
                        Case UCase("dsAbreviada")
                            If PVerba = 0 Then
                                vlConteudo = Procuraverba(PConteudo, "A")
                            Else
                                vlConteudo = Procuraverba(PVerba, "A")
                            End If
                    End Select
                Else
                    ' Outside filter mode, the choice is by PcdCampo: 117 returns the verba code
                    ' itself. 118 and 119 pass the same arguments to BuscaValorFichaFiltro, which
                    ' gets PcdCampo to tell them apart. Any other code leaves "".
                    Select Case PcdCampo
                        Case 117
                            vlConteudo = PVerba
                        Case 118
                            vlConteudo = BuscaValorFichaFiltro(PCampo, PcdCampo, PSequencia, PTipoCalculo, PSeqHabilitacao, dadosSelecaoFuncionario)
                        Case 119
                            vlConteudo = BuscaValorFichaFiltro(PCampo, PcdCampo, PSequencia, PTipoCalculo, PSeqHabilitacao, dadosSelecaoFuncionario)
                    End Select
                End If
            Case "FICHAFINANCEIRA"
                If PFiltro Then
                    ' "=" binds tighter than And, so this reads PCalculo And (glbDtRef =
                    ' glcDataCalculo). Only then are values taken from the in-memory calculation
                    ' arrays instead of snapshot 10.
                    If PCalculo And glbDtRef = glcDataCalculo Then
                        Select Case UCase(PCampo)
                            Case "VLMENSAL"
                                ' Two-step lookup: arrayVerbaApontador, indexed by the verba code,
                                ' gives Apontador, which is the index of that verba's entry in
                                ' arrayVerbaFicha.
                                vlConteudo = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlMensal
                            Case "VLCOMPLEMENTO"
                                ' The complement value is read through its Value member, unlike
                                ' the other amounts, which are read directly.
                                vlConteudo = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlComplemento.Value
                            Case "VLBASECALCULO"
                                vlConteudo = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlBaseCalculo
                            Case "VLINTEGRAL"
                                vlConteudo = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral
                            Case "QTINTEGRAL"
                                vlConteudo = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).qtIntegral
                            Case "QTMENSAL"
                                vlConteudo = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).QtMensal
                            Case "DTCOMPETENCIA"
                                ' The competence date and the verba code come from the global
                                ' reference date and the parameter, not from the arrays.
                                vlConteudo = glbDtRef
                            Case "CDVERBA"
                                vlConteudo = PVerba
                        End Select
                    Else
                        ' The Do...Loop While runs its body before testing EOF, so this guard
                        ' keeps an empty cursor from being read.
                        If ArraySnapshot(10).EOF Then Exit Select
                        Do
                            ' Both sides go through CInt, so a stored "0012" and a PVerba of 12
                            ' compare as equal.
                            If CInt(ArraySnapshot(10).Fields("cdverba").Value) = CInt(PVerba) Then
                                ' Only the first row for the verba is used: its field is read,
                                ' null becomes "", and the loop exits.
                                If IsNull(ArraySnapshot(10).Fields(PCampo).Value) Then
                                    vlConteudo = ""
                                Else
                                    vlConteudo = ArraySnapshot(10).Fields(PCampo).Value
                                End If
                                Exit Do
                            End If
                            ArraySnapshot(10).MoveNext()
                        Loop While Not ArraySnapshot(10).EOF
                        ' The cursor is rewound whether or not a matching verba row was found.
                        ArraySnapshot(10).MoveFirst()
                    End If
                Else
                    ' Outside filter mode, the whole financial-record lookup is left to
                    ' BuscaValorFichaFiltro, with the sequence, calculation type and selection
                    ' data.
                    vlConteudo = BuscaValorFichaFiltro(PCampo, PcdCampo, PSequencia, PTipoCalculo, PSeqHabilitacao, dadosSelecaoFuncionario)
                End If
            Case "SINDICATO"
                ' Union data is read from the current row of snapshot 7.
                vlConteudo = BuscaConteudoValidaNulo(7, PCampo)
            Case "TIPOADMISSAO"
                vlConteudo = BuscaConteudoValidaNulo(14, PCampo)
            Case "TIPODESLIGAMENTO"
                vlConteudo = BuscaConteudoValidaNulo(15, PCampo)
            Case "INSTALACAOFERIAS"
                vlConteudo = BuscaConteudoValidaNulo(16, PCampo)
            Case "TIPOCONTACORRENTE"
                vlConteudo = BuscaConteudoValidaNulo(17, PCampo)
            Case "IDENTIDADE"
                vlConteudo = BuscaConteudoValidaNulo(18, PCampo)
            Case "CARTEIRA"
                vlConteudo = BuscaConteudoValidaNulo(19, PCampo)
            Case "GRAUINSTRUCAO"
                vlConteudo = BuscaConteudoValidaNulo(21, PCampo)
            Case "CONTACORRENTE"
                vlConteudo = BuscaConteudoValidaNulo(22, PCampo)
            Case "BANCOCHEQUE"
                vlConteudo = BuscaConteudoValidaNulo(23, PCampo)
            Case "BANCOFGTS"
                vlConteudo = BuscaConteudoValidaNulo(24, PCampo)
            Case "FILIAL", _
                    "UNIDADEFEDERACAOFILIAL", "LOGRADOUROFILIAL", "POSICAOLOGRADOUROFILIAL", _
                    "TIPOLOGRADOUROFILIAL", "BAIRROFILIAL", _
                    "ENDERECOPESSOAFILIAL", _
                    "MUNICIPIOFILIAL"
                ' Every branch-related name, including its address parts, reads the current row of
                ' snapshot 25.
                vlConteudo = BuscaConteudoValidaNulo(25, PCampo)
            Case "HORARIO"
                vlConteudo = BuscaConteudoValidaNulo(26, PCampo)
            Case "TIPOAPOSENTADORIA"
                vlConteudo = BuscaConteudoValidaNulo(27, PCampo)
            Case "CARGOFUNCAO"
                ' An empty snapshot 30 leaves "", so neither the tpCargo conversion nor the helper
                ' runs.
                If ArraySnapshot(30).EOF Then Exit Select

                ' For tpCargo, a numeric PTipo gets the stored code through the helper. Any other
                ' type gets the code turned into a label.
                If PCampo = "tpCargo" Then
                    If PTipo = "N" Then
                        vlConteudo = BuscaConteudoValidaNulo(30, PCampo)
                    Else
                        ' Converter o conteudo tpCargo
                        If IsNull(ArraySnapshot(30).Fields(PCampo).Value) Then
                            vlConteudo = ""
                        Else
                            ' Codes 1, 2, 3 and 9 have labels. Any other stored code gives "", not
                            ' the raw value.
                            Select Case ArraySnapshot(30).Fields(PCampo).Value
                                Case 1
                                    vlConteudo = "Comissão"
                                Case 2
                                    vlConteudo = "Efetivo"
                                Case 3
                                    vlConteudo = "Contratado"
                                Case 9
                                    vlConteudo = "Outros"
                                Case Else
                                    vlConteudo = ""
                            End Select
                        End If
                    End If
                Else
                    vlConteudo = BuscaConteudoValidaNulo(30, PCampo)
                End If
            Case "CBOCARGOFUNCAO"
                ' CBO and CBO group of the function position read the same snapshot 30 as
                ' CARGOFUNCAO, without the tpCargo conversion.
                vlConteudo = BuscaConteudoValidaNulo(30, PCampo)
            Case "GRUPOCBOCARGOFUNCAO"
                vlConteudo = BuscaConteudoValidaNulo(30, PCampo)


                'DADOSFICHA
            Case "MOVIMENTOFIXO"
                ' Filter mode for fixed entries tests only rows whose cdverba equals PVerba. Rows
                ' of other verbas are skipped, and the scan stops at the first row that passes.
                If PFiltro Then
                    If ArraySnapshot(31).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(31).EOF
                        If CInt(ArraySnapshot(31).Fields("cdverba").Value) = CInt(PVerba) Then
                            vlConteudo = BuscaConteudoValidaNulo(31, PCampo)
                            If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                                BuscaConteudo = "-1"
                                Exit Do
                            End If
                        End If
                        ArraySnapshot(31).MoveNext()
                    Loop
                    ' Rewinds snapshot 31 and returns the "0"/"-1" flag directly, skipping the
                    ' formatting at the end of the function.
                    ArraySnapshot(31).MoveFirst()
                    Exit Function
                Else
                    ' In occurrence mode, the count includes rows of every verba, because no
                    ' cdverba test is made here.
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(31, PCampo)
                    Else
                        If ArraySnapshot(31).EOF Then Exit Select
                        I = 0
                        ' Walks the rows counting from 1 and reads the field only on the row whose
                        ' count equals POcorrencia.
                        Do While Not ArraySnapshot(31).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(31, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(31).MoveNext()
                        Loop
                        ArraySnapshot(31).MoveFirst()
                    End If
                End If
            Case "MOVIMENTOVARIAVEL"
                ' Same scheme as MOVIMENTOFIXO, on snapshot 32: filter mode considers only rows of
                ' the given verba, and occurrence mode counts all rows.
                If PFiltro Then
                    If ArraySnapshot(32).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(32).EOF
                        ' CInt on both sides makes the verba comparison numeric, as in the
                        ' fixed-entry scan.
                        If CInt(ArraySnapshot(32).Fields("cdverba").Value) = CInt(PVerba) Then
                            vlConteudo = BuscaConteudoValidaNulo(32, PCampo)
                            If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                                BuscaConteudo = "-1"
                                Exit Do
                            End If
                        End If
                        ArraySnapshot(32).MoveNext()
                    Loop
                    ArraySnapshot(32).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(32, PCampo)
                    Else
                        If ArraySnapshot(32).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(32).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(32, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(32).MoveNext()
                        Loop
                        ArraySnapshot(32).MoveFirst()
                    End If
                End If
            Case "HISTORICOAFASTAMENTO"
                ' Unlike the other multi-row filters, this scan does not stop at the first match.
                ' It records the position of every matching row so that later calls can be limited
                ' to those rows.
                If PFiltro Then
                    If Not ArraySnapshot(28).EOF Then
                        BuscaConteudo = "0"
                        Do While Not ArraySnapshot(28).EOF
                            vlConteudo = BuscaConteudoValidaNulo(28, PCampo)
                            If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                                ' An empty saved list accepts any row. Otherwise the row's
                                ' AbsolutePosition must already be listed. For example, with
                                ' "#2##5#" saved, row 5 finds "#5#" and is accepted, while row 3
                                ' is not. The # delimiters keep "#2#" from matching inside "#12#".
                                If Trim(POcorrenciasSalvas) = "" Or InStr(1, POcorrenciasSalvas, "#" & ArraySnapshot(28).AbsolutePosition & "#") <> 0 Then
                                    BuscaConteudo = "-1"
                                    ' Adds this row's position as a "#n#" token. Tokens sit side
                                    ' by side, so positions 2 and 5 give "#2##5#".
                                    vlOcorrencias = vlOcorrencias & "#" & ArraySnapshot(28).AbsolutePosition & "#"
                                End If
                            End If
                            ' There is no Exit Do here, because every matching position has to be
                            ' collected.
                            ArraySnapshot(28).MoveNext()
                        Loop
                        ArraySnapshot(28).MoveFirst()
                    End If
                    ' The caller's list is replaced with the positions matched in this call. When
                    ' nothing matched, or the cursor was empty, it becomes "", and the next call
                    ' treats that as no restriction.
                    POcorrenciasSalvas = vlOcorrencias
                    Exit Function

                Else
                    '
                    '   Usado para o processamento no terminal apenas
                    '
                    ' Caso exista apenas uma ocorrência, mas o período de ferias for em 2 meses diferentes, a consistência
                    ' não pssará na segunda verificação
                    If UBound6(ArrayFormulaGerador, 1) > 0 Then
                        ' Only the first formula entry's nrMes is inspected. For 98, the cursor is
                        ' moved to the last record; 97 and 99 leave it where it is. The
                        ' RecordCount check keeps MoveLast off an empty cursor.
                        Select Case ArrayFormulaGerador(1).nrMes
                            Case 97
                            Case 98
                                If ArraySnapshot(28).RecordCount > 0 Then
                                    ArraySnapshot(28).MoveLast(0)
                                End If
                            Case 99
                        End Select
                    End If
                    ' With POcorrencia 0, whatever row the cursor is on is read. After the nrMes
                    ' 98 case above, that is the last record, and this path does not rewind it.
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(28, PCampo)
                    Else
                        ' For a numbered occurrence the count starts from the cursor's current
                        ' row, and the cursor is rewound afterwards.
                        If ArraySnapshot(28).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(28).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(28, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(28).MoveNext()
                        Loop
                        ArraySnapshot(28).MoveFirst()
                    End If
                End If
            Case "HISTORICOTEMPOSERVICO", "TIPOEMPRESA"
                ' Both table names use snapshot 33, with the first-match filter scan and the
                ' numbered-occurrence walk.
                If PFiltro Then
                    If ArraySnapshot(33).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(33).EOF
                        vlConteudo = BuscaConteudoValidaNulo(33, PCampo)
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArraySnapshot(33).MoveNext()
                    Loop
                    ArraySnapshot(33).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(33, PCampo)
                    Else
                        If ArraySnapshot(33).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(33).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(33, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(33).MoveNext()
                        Loop
                        ArraySnapshot(33).MoveFirst()
                    End If
                End If
            Case "HISTORICOTEMPOSERVICOCONTR"
                ' Same filter and occurrence scheme, on snapshot 34.
                If PFiltro Then
                    If ArraySnapshot(34).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(34).EOF
                        vlConteudo = BuscaConteudoValidaNulo(34, PCampo)
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArraySnapshot(34).MoveNext()
                    Loop
                    ArraySnapshot(34).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(34, PCampo)
                    Else
                        If ArraySnapshot(34).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(34).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(34, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(34).MoveNext()
                        Loop
                        ArraySnapshot(34).MoveFirst()
                    End If
                End If
            Case "ATOLEGAL", _
                    "FUNCIONARIODOCUMENTOLEGAL", "DOCUMENTOLEGAL", "ATOPESSOAL", _
                    "TIPOATO", "TIPOPUBLICACAO", "TIPODOCUMENTOLEGAL", _
                    "FUNDAMENTACAOLEGAL"
                ' All the legal-act related names share snapshot 35. The filter stops at the first
                ' row that passes the validation.
                If PFiltro Then
                    If ArraySnapshot(35).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(35).EOF
                        vlConteudo = BuscaConteudoValidaNulo(35, PCampo)
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArraySnapshot(35).MoveNext()
                    Loop
                    ArraySnapshot(35).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(35, PCampo)
                    Else
                        If ArraySnapshot(35).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(35).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(35, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(35).MoveNext()
                        Loop
                        ArraySnapshot(35).MoveFirst()
                    End If
                End If
            Case "FERIAS", "PERIODOAQUISICAO", "PERIODOCONCESSAO"
                ' Vacation and its acquisition and concession periods use the same saved-position
                ' narrowing as HISTORICOAFASTAMENTO, on snapshot 36.
                If PFiltro Then
                    If Not ArraySnapshot(36).EOF Then
                        BuscaConteudo = "0"
                        Do While Not ArraySnapshot(36).EOF
                            vlConteudo = BuscaConteudoValidaNulo(36, PCampo)
                            If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                                ' The row must pass the validation and also be present in
                                ' POcorrenciasSalvas when that list is not blank. This lets
                                ' successive conditions keep only rows that satisfied earlier
                                ' ones.
                                If Trim(POcorrenciasSalvas) = "" Or InStr(1, POcorrenciasSalvas, "#" & ArraySnapshot(36).AbsolutePosition & "#") <> 0 Then
                                    BuscaConteudo = "-1"
                                    vlOcorrencias = vlOcorrencias & "#" & ArraySnapshot(36).AbsolutePosition & "#"
                                End If
                            End If
                            ArraySnapshot(36).MoveNext()
                        Loop
                        ArraySnapshot(36).MoveFirst()
                    End If
                    ' Writes back only the positions matched by this condition. An empty cursor
                    ' also clears the list.
                    POcorrenciasSalvas = vlOcorrencias
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(36, PCampo)
                    Else
                        If ArraySnapshot(36).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(36).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(36, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(36).MoveNext()
                        Loop
                        ArraySnapshot(36).MoveFirst()
                    End If
                End If
            Case "HISTORICOFUNDOPREVIDENCIA"
                ' First-match filter and numbered-occurrence walk on snapshot 37.
                If PFiltro Then
                    If ArraySnapshot(37).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(37).EOF
                        vlConteudo = BuscaConteudoValidaNulo(37, PCampo)
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArraySnapshot(37).MoveNext()
                    Loop
                    ArraySnapshot(37).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(37, PCampo)
                    Else
                        If ArraySnapshot(37).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(37).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(37, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(37).MoveNext()
                        Loop
                        ArraySnapshot(37).MoveFirst()
                    End If
                End If
            Case "GRUPOFUNCIONAL"
                ' Functional-group data is read from the current row of snapshot 38.
                vlConteudo = BuscaConteudoValidaNulo(38, PCampo)
            Case "VALETRANSPORTE", "TARIFA", "PERIODOTRANSPORTE"
                ' The two total pseudo-fields are computed by TotalValeTransporte in either mode,
                ' with "Q" for TotalQtdeVale and "V" for TotalVale. With no transport rows they
                ' are "0". They do not exit early, so they go through the formatting at the end.
                If PCampo = "TotalVale" Or PCampo = "TotalQtdeVale" Then
                    If PCampo = "TotalQtdeVale" Then
                        If Not ArraySnapshot(39).EOF Then
                            vlConteudo = TotalValeTransporte("Q")
                        Else
                            vlConteudo = "0"
                        End If
                    Else
                        If Not ArraySnapshot(39).EOF Then
                            vlConteudo = TotalValeTransporte("V")
                        Else
                            vlConteudo = "0"
                        End If
                    End If
                Else
                    ' Other transport fields follow the usual scheme on snapshot 39: "-1"/"0" in
                    ' filter mode, or the current or numbered row otherwise.
                    If PFiltro Then
                        If ArraySnapshot(39).EOF Then Exit Function
                        BuscaConteudo = "0"
                        Do While Not ArraySnapshot(39).EOF
                            vlConteudo = BuscaConteudoValidaNulo(39, PCampo)
                            If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                                BuscaConteudo = "-1"
                                Exit Do
                            End If
                            ArraySnapshot(39).MoveNext()
                        Loop
                        ArraySnapshot(39).MoveFirst()
                        Exit Function
                    Else
                        If POcorrencia = 0 Then
                            vlConteudo = BuscaConteudoValidaNulo(39, PCampo)
                        Else
                            If ArraySnapshot(39).EOF Then Exit Select
                            I = 0
                            Do While Not ArraySnapshot(39).EOF
                                I = I + 1
                                If I = POcorrencia Then
                                    vlConteudo = BuscaConteudoValidaNulo(39, PCampo)
                                    Exit Do
                                End If
                                ArraySnapshot(39).MoveNext()
                            Loop
                            ArraySnapshot(39).MoveFirst()
                        End If
                    End If
                End If
            Case "MOVIMENTOFAIXATEMPO"
                ' First-match filter and numbered-occurrence walk on snapshot 40.
                If PFiltro Then
                    If ArraySnapshot(40).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(40).EOF
                        vlConteudo = BuscaConteudoValidaNulo(40, PCampo)
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArraySnapshot(40).MoveNext()
                    Loop
                    ArraySnapshot(40).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(40, PCampo)
                    Else
                        If ArraySnapshot(40).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(40).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(40, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(40).MoveNext()
                        Loop
                        ArraySnapshot(40).MoveFirst()
                    End If
                End If
            Case "BENEFICIARIO"
                ' First-match filter and numbered-occurrence walk on snapshot 41.
                If PFiltro Then
                    If ArraySnapshot(41).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(41).EOF
                        vlConteudo = BuscaConteudoValidaNulo(41, PCampo)
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArraySnapshot(41).MoveNext()
                    Loop
                    ArraySnapshot(41).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(41, PCampo)
                    Else
                        If ArraySnapshot(41).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(41).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(41, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(41).MoveNext()
                        Loop
                        ArraySnapshot(41).MoveFirst()
                    End If
                End If
            Case "TIPOEMPREGO"
                ' Employment type comes from snapshot 42 and worker category from snapshot 43,
                ' both from the current row.
                vlConteudo = BuscaConteudoValidaNulo(42, PCampo)
            Case "CATEGORIATRABALHADOR"
                vlConteudo = BuscaConteudoValidaNulo(43, PCampo)
            Case "SITUACAOCONTRATO"
                ' Contract situation is read only when snapshot 44 has a current row.
                If ArraySnapshot(44).EOF Then Exit Select
                vlConteudo = BuscaConteudoValidaNulo(44, PCampo)
            Case "LOCALCONTRACHEQUE"
                If PFiltro Then
                    'Se for no terminal a função não passa pelo Array de fórmulas então,
                    'texto deverá ser lido o campo com determinado conteúdo sem o For.
                    vlConteudo = BuscaConteudoValidaNulo(45, PCampo)
                Else
                    ' Outside filter mode, this follows the LOCAL logic on snapshot 45: a matching
                    ' current code is read directly, and any other positive code goes to
                    ' BuscaLotacaoFiltro.
                    If PConteudo > 0 Then
                        If ArraySnapshot(45).Fields("cdLotacao").Value = PConteudo Then
                            If IsNull(ArraySnapshot(45).Fields(PCampo).Value) Then
                                vlConteudo = ""
                            Else
                                vlConteudo = ArraySnapshot(45).Fields(PCampo).Value
                            End If
                        Else
                            vlConteudo = BuscaLotacaoFiltro(ArraySnapshot(45).Fields("cdLotacao").Value, PConteudo, PCampo)
                        End If
                    Else
                        vlConteudo = BuscaConteudoValidaNulo(45, PCampo)
                    End If
                End If
            Case "INDICADORFUNCIONAL"
                If PFiltro Then
                    ' A positive PVerba is used as the indicator code. The loop does not exit on a
                    ' match, so when several rows share the code, the last one wins. The cursor is
                    ' rewound afterwards.
                    If Val(PVerba) > 0 Then
                        If ArraySnapshot(46).EOF Then Exit Select
                        Do While Not ArraySnapshot(46).EOF
                            'Busca verba
                            If ArraySnapshot(46).Fields("cdIndicador").Value = Val(PVerba) Then
                                If IsNull(ArraySnapshot(46).Fields(PCampo).Value) Then
                                    vlConteudo = ""
                                Else
                                    vlConteudo = ArraySnapshot(46).Fields(PCampo).Value
                                End If
                            End If
                            ArraySnapshot(46).MoveNext()
                        Loop
                        ArraySnapshot(46).MoveFirst()
                    Else
                        If ArraySnapshot(46).EOF Then Exit Select
                        Do While Not ArraySnapshot(46).EOF
                            ' Without a verba, the field itself is compared with Val(PConteudo).
                            ' The value found therefore equals the searched content when some row
                            ' holds it, and stays "" when none does.
                            If ArraySnapshot(46).Fields(PCampo).Value = Val(PConteudo) Then
                                If IsNull(ArraySnapshot(46).Fields(PCampo).Value) Then
                                    vlConteudo = ""
                                Else
                                    vlConteudo = ArraySnapshot(46).Fields(PCampo).Value
                                End If
                            End If
                            ArraySnapshot(46).MoveNext()
                        Loop
                        ArraySnapshot(46).MoveFirst()
                    End If
                Else
                    ' Outside filter mode, PConteudo must be a positive indicator code. Otherwise
                    ' the result is "". As in filter mode, the last matching row wins.
                    If PConteudo > 0 Then
                        If ArraySnapshot(46).EOF Then Exit Select
                        Do While Not ArraySnapshot(46).EOF
                            If ArraySnapshot(46).Fields("cdIndicador").Value = PConteudo Then
                                If IsNull(ArraySnapshot(46).Fields(PCampo).Value) Then
                                    vlConteudo = ""
                                Else
                                    vlConteudo = ArraySnapshot(46).Fields(PCampo).Value
                                End If
                            End If
                            ArraySnapshot(46).MoveNext()
                        Loop
                        ArraySnapshot(46).MoveFirst()
                    Else
                        vlConteudo = ""
                    End If
                End If
            Case "DEPENDENTEVERBA"
                ' First-match filter and numbered-occurrence walk on snapshot 47.
                If PFiltro Then
                    If ArraySnapshot(47).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(47).EOF
                        vlConteudo = BuscaConteudoValidaNulo(47, PCampo)
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArraySnapshot(47).MoveNext()
                    Loop
                    ArraySnapshot(47).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(47, PCampo)
                    Else
                        If ArraySnapshot(47).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(47).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(47, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(47).MoveNext()
                        Loop
                        ArraySnapshot(47).MoveFirst()
                    End If
                End If
            Case "CADASTROVARIAVEL"
                If PFiltro Then
                    ' The variable-register cursor is chosen by PvarTabela. The reassignment of
                    ' PTabela at the top sends any positive PvarTabela here, whatever table name
                    ' was passed.
                    If ArrayCadastroVariavel(PvarTabela).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArrayCadastroVariavel(PvarTabela).EOF
                        ' Fields are read here with an explicit IsNull check instead of
                        ' BuscaConteudoValidaNulo, because these cursors are not in ArraySnapshot.
                        If IsNull(ArrayCadastroVariavel(PvarTabela).Fields(PCampo).Value) Then
                            vlConteudo = ""
                        Else
                            vlConteudo = ArrayCadastroVariavel(PvarTabela).Fields(PCampo).Value
                        End If
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArrayCadastroVariavel(PvarTabela).MoveNext()
                    Loop
                    ArrayCadastroVariavel(PvarTabela).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        ' Unlike the ArraySnapshot branches, the current-row read checks EOF
                        ' first, so an empty register gives "" instead of touching a missing row.
                        If ArrayCadastroVariavel(PvarTabela).EOF Then Exit Select
                        If IsNull(ArrayCadastroVariavel(PvarTabela).Fields(PCampo).Value) Then
                            vlConteudo = ""
                        Else
                            vlConteudo = ArrayCadastroVariavel(PvarTabela).Fields(PCampo).Value
                        End If
                    Else
                        If ArrayCadastroVariavel(PvarTabela).EOF Then Exit Select
                        I = 0
                        Do While Not ArrayCadastroVariavel(PvarTabela).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                If IsNull(ArrayCadastroVariavel(PvarTabela).Fields(PCampo).Value) Then
                                    vlConteudo = ""
                                Else
                                    vlConteudo = ArrayCadastroVariavel(PvarTabela).Fields(PCampo).Value
                                End If
                                Exit Do
                            End If
                            ArrayCadastroVariavel(PvarTabela).MoveNext()
                        Loop
                        ' Rewinds the selected variable-register cursor after the occurrence walk.
                        ArrayCadastroVariavel(PvarTabela).MoveFirst()
                    End If
                End If
            Case "MOVIMENTOFREQUENCIA"
                ' First-match filter and numbered-occurrence walk on snapshot 29.
                If PFiltro Then
                    If ArraySnapshot(29).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(29).EOF
                        vlConteudo = BuscaConteudoValidaNulo(29, PCampo)
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArraySnapshot(29).MoveNext()
                    Loop
                    ArraySnapshot(29).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(29, PCampo)
                    Else
                        If ArraySnapshot(29).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(29).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(29, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(29).MoveNext()
                        Loop
                        ArraySnapshot(29).MoveFirst()
                    End If
                End If
            Case "HISTORICOFAIXATEMPO"
                ' First-match filter and numbered-occurrence walk on snapshot 48.
                If PFiltro Then
                    If ArraySnapshot(48).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(48).EOF
                        vlConteudo = BuscaConteudoValidaNulo(48, PCampo)
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArraySnapshot(48).MoveNext()
                    Loop
                    ArraySnapshot(48).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(48, PCampo)
                    Else
                        If ArraySnapshot(48).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(48).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(48, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(48).MoveNext()
                        Loop
                        ArraySnapshot(48).MoveFirst()
                    End If
                End If
            Case "HISTORICOFAIXATEMPOCONCESSAO"
                ' First-match filter and numbered-occurrence walk on snapshot 49.
                If PFiltro Then
                    If ArraySnapshot(49).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(49).EOF
                        vlConteudo = BuscaConteudoValidaNulo(49, PCampo)
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArraySnapshot(49).MoveNext()
                    Loop
                    ArraySnapshot(49).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(49, PCampo)
                    Else
                        If ArraySnapshot(49).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(49).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(49, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(49).MoveNext()
                        Loop
                        ArraySnapshot(49).MoveFirst()
                    End If
                End If
            Case "HISTORICO_TEMPO_SERVICO_REVERSAO"
                ' First-match filter and numbered-occurrence walk on snapshot 51.
                If PFiltro Then
                    If ArraySnapshot(51).EOF Then Exit Function
                    BuscaConteudo = "0"
                    Do While Not ArraySnapshot(51).EOF
                        vlConteudo = BuscaConteudoValidaNulo(51, PCampo)
                        If ValidaConteudoOcorrencia(PConteudo, vlConteudo, PTipo, POperador, PDecimais) Then
                            BuscaConteudo = "-1"
                            Exit Do
                        End If
                        ArraySnapshot(51).MoveNext()
                    Loop
                    ArraySnapshot(51).MoveFirst()
                    Exit Function
                Else
                    If POcorrencia = 0 Then
                        vlConteudo = BuscaConteudoValidaNulo(51, PCampo)
                    Else
                        If ArraySnapshot(51).EOF Then Exit Select
                        I = 0
                        Do While Not ArraySnapshot(51).EOF
                            I = I + 1
                            If I = POcorrencia Then
                                vlConteudo = BuscaConteudoValidaNulo(51, PCampo)
                                Exit Do
                            End If
                            ArraySnapshot(51).MoveNext()
                        Loop
                        ArraySnapshot(51).MoveFirst()
                    End If
                End If
            Case "ABACARGO", "ABAESTAGIO", "ABADOCUMENTO", "ITEMNATUREZAESTAGIO", "ITEMNIVELESTAGIO",
                 "INSTITUICAOENSINO", "AGENTEINTEGRACAO", "SUPERVISORESTAGIO", "EVENTOPESSOAL",
                 "VIEWEVENTO", "VIEWEVENTOOCORRENCIA", "VIEWEVENTOOCORRENCIANIVEL",
                 "TOTALSERVICOCONTRDIAS", "TOTALSERVICOCONTRMESES", "TOTALSERVICOCONTRANOS"
                ' Maps each table name in this Case to the snapshot index RetornaFiltro should
                ' use. Several names share 52 or 58. The 15 keys match the 15 Case labels, so the
                ' lookup below always finds one. The map is rebuilt on every call.
                Dim mapTipoFiltro As New Dictionary(Of String, Integer)

                mapTipoFiltro.Add("ABACARGO", 52)
                mapTipoFiltro.Add("ABAESTAGIO", 52)
                mapTipoFiltro.Add("ABADOCUMENTO", 52)
                mapTipoFiltro.Add("EVENTOPESSOAL", 52)
                mapTipoFiltro.Add("VIEWEVENTO", 52)
                mapTipoFiltro.Add("VIEWEVENTOOCORRENCIA", 52)
                mapTipoFiltro.Add("VIEWEVENTOOCORRENCIANIVEL", 52)
                mapTipoFiltro.Add("ITEMNATUREZAESTAGIO", 53)
                mapTipoFiltro.Add("ITEMNIVELESTAGIO", 54)
                mapTipoFiltro.Add("INSTITUICAOENSINO", 55)
                mapTipoFiltro.Add("AGENTEINTEGRACAO", 56)
                mapTipoFiltro.Add("SUPERVISORESTAGIO", 57)
                mapTipoFiltro.Add("TOTALSERVICOCONTRDIAS", 58)
                mapTipoFiltro.Add("TOTALSERVICOCONTRMESES", 58)
                mapTipoFiltro.Add("TOTALSERVICOCONTRANOS", 58)

                ' The key is upper-cased to match how the Case was selected. RetornaFiltro gets
                ' the mode, index, field, type, operator and the still-empty vlConteudo, and its
                ' result then goes through the same final formatting as the other branches.
                vlConteudo = RetornaFiltro(PFiltro, mapTipoFiltro.Item(UCase(PTabela)), PCampo, PTipo, PDecimais, PConteudo, POcorrencia, POperador, vlConteudo)

        End Select


        ' A numeric field with no content becomes "0", so the empty results of EOF exits and
        ' unmatched codes still compare as numbers.
        If PTipo = "N" And vlConteudo = "" Then
            vlConteudo = "0"
        End If

        ' Date-part types reduce a date value: "y" keeps the four-digit year. "m" and "d" take the
        ' month or day and pad it to two digits, so month 3 becomes "3" and then "03".
        Select Case PTipo
            Case "y"
                vlConteudo = Format6(vlConteudo, "yyyy", 0, 0)
            Case "m"
                vlConteudo = Format6(Format6(vlConteudo, "m", 0, 0), "00", 0, 0)

            Case "d"
                vlConteudo = Format6(Format6(vlConteudo, "d", 0, 0), "00", 0, 0)
        End Select

        ' In the other mode, this formatted content is the value returned to the caller.
        BuscaConteudo = vlConteudo

        ' Not on a Short is bitwise: PFiltro -1 gives 0 and runs the validation, while PFiltro 1
        ' gives -2 and 0 gives -1, and neither runs it. So only PFiltro -1 replaces the content
        ' with the result of BuscaConteudoValida. The scanning branches never get here, because
        ' they leave with Exit Function.
        If (Not PFiltro) = 0 Then
            BuscaConteudo = BuscaConteudoValida(PTipo, POperador, PConteudo, PDecimais, vlConteudo)
        End If
    End Function

End Module
