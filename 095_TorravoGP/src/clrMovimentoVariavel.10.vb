' Fills the form's movement grid for one verba and one competence month. FuncionarioGeral_sem
' walks each selected employee and looks up that employee's MovimentoVariavel rows that match the
' verba, value range, calculation type, habilitação and retificação filter. It appends one entry
' per row to glfMovimento and mirrors it into glfArrayAnterior. When an employee has no such row
' and generation is checked, an entry is built from the form fields instead. Column 15 of each
' entry carries a status derived from BuscaValorFicha and the Gera/Substitui check boxes, and the
' grid size and Grava/Exclui buttons are set last.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Progress panel whose caption shows "n de total" while the employee loop runs.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel

    ''' <summary>
    ''' Parses the trimmed text as a decimal under the invariant culture and returns it in invariant
    ''' form, so " 1,234.50" becomes "1234.50" and "0042" becomes "42". Empty or non-numeric text
    ''' throws, and the exception reaches the Catch of the caller.
    ''' </summary>
    Private Function NumeroSQL(ByVal texto As String) As String
        Return Decimal.Parse(Trim(texto), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Rebuilds glfMovimento from scratch on each call. Each entry is a column in the second
    ''' dimension, and rows 1–9, 11 and 15 of that column hold matricula, contrato, name, tpCalculo,
    ''' sqIntegracao, sqMovimento, verba code, verba name, retificação, value and status.
    ''' </summary>
    Private Sub FuncionarioGeral_sem()
        'joga numa matriz todos os funcionarios que sao ativos com algum movimento
        'todas as pessoas selecionadas
        'todos os movimentos daquela pessoa que esta selecionada
        Dim rsMovimento As DAORecordset
        ' Opened per employee inside the loop and closed before moving to the next employee.
        Dim rsMovimentoVariavel As DAORecordset
        ' Counter for the progress caption only; it has no effect on the data.
        Dim indice As Double
        Dim k As Short
        ' achei2 is used as a flag: -1 means generate a new entry, 0 means an existing movement
        ' was found and nothing is generated.
        Dim achei2 As Short, m As Short
        ' Receives the result of BuscaValorFicha; zero means no ficha value was found for that
        ' employee and month.
        Dim kk As Short

        Try
            'seleciona funcionários
            glfCancelaProcesso = False
            ' Resetting to an upper bound of 0 leaves index 0 empty, so the first appended entry
            ' lands at index 1 and later loops start at 1.
            ReDim glfMovimento(15, 0)
            ReDim glfArrayAnterior(15, 0)
            glbSQL = "SELECT * FROM Funcionario "
            glbSQL = glbSQL & " WHERE cdMatricula > 0"


            ' funSQLSelecao appends the employee filter chosen on the selection screen; the ORDER
            ' BY keeps entries grouped by matricula and contract.
            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            glbSQL = glbSQL & " ORDER BY cdMatricula, sqContrato"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSERVER_, glbPlataforma, rsMovimento) Then Exit Sub

            Do Until rsMovimento.EOF

                ' Yielding here lets a cancel click set glfCancelaProcesso; on cancel, the
                ' recordset is closed and the form cleared before anything else runs.
                DoEvents6()
                If glfCancelaProcesso Then
                    rsMovimento.Close()
                    supLimpaForm(Me.Form)
                    Exit Sub
                End If
                'buscar dados do movimento da pessoa
                'primeiramente busca o filiacao normal
                indice = indice + 1
                pnlAviso.Caption = indice & " de " & rsMovimento.RecordCount
                ' The verba code and the calculation sequence from the combo both go through
                ' NumeroSQL, so a non-numeric entry aborts the whole load through the Catch.
                glbSQL = "Select * from MovimentoVariavel where cdVerba = " & NumeroSQL(mskcdVerba.Text)
                ' The typed bounds are first converted by supConverteNumeroFormatoAmericano and
                ' then normalised by NumeroSQL, which accepts only invariant-style numbers.
                glbSQL = glbSQL & " AND vlMovimento between " & NumeroSQL(supConverteNumeroFormatoAmericano(txtValorDe.Text)) & " AND " & NumeroSQL(supConverteNumeroFormatoAmericano(txtValorAte.Text))
                glbSQL = glbSQL & " AND MovimentoVariavel.cdMatricula = " & rsMovimento("cdMatricula").Value
                glbSQL = glbSQL & " AND MovimentoVariavel.sqContrato = " & rsMovimento("Sqcontrato").Value


                glbSQL = glbSQL & " and TpCalculo = " & CStr(glfTpCalculo)
                glbSQL = glbSQL & " and sqHabilitacao = " & NumeroSQL(cboSqCalculo.Text)

                ' ListIndex 1, 2 and 3 select retificação C, D and I. Index 0 and any other index,
                ' including -1 when nothing is chosen, accept "B" or a blank.
                Select Case cboInRetificacao.ListIndex
                    Case 0
                        glbSQL = glbSQL & " and (inRetificacao = " & """" & supDuplicaAspas("B") & """" & " or inRetificacao = " & """" & supDuplicaAspas(" ") & """" & ")"
                    Case 1
                        glbSQL = glbSQL & " and inRetificacao = " & """" & supDuplicaAspas("C") & """"
                    Case 2
                        glbSQL = glbSQL & " and inRetificacao = " & """" & supDuplicaAspas("D") & """"
                    Case 3
                        glbSQL = glbSQL & " and inRetificacao = " & """" & supDuplicaAspas("I") & """"
                    Case Else
                        glbSQL = glbSQL & " and (inRetificacao = " & """" & supDuplicaAspas("B") & """" & " or inRetificacao = " & """" & supDuplicaAspas(" ") & """" & ")"
                End Select

                ' Builds the whole competence month: "01/" is prefixed to the masked month/year,
                ' and one month is added and one day subtracted for the upper bound. For a
                ' February in a leap year, the range ends on the 29th. Both bounds are written as
                ' mm/dd/yyyy between # delimiters.
                glbSQL = glbSQL & " and dtCompetencia Between #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtMov.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " order by cdVerba, InRetificacao, SqIntegracao, SqMovimento"

                ' Negating the result and comparing it to 0 makes this block run only when the
                ' recordset was opened successfully.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSERVER_, glbPlataforma, rsMovimentoVariavel)) = 0 Then

                    If Not rsMovimentoVariavel.EOF Then
                        Do Until rsMovimentoVariavel.EOF
                            'faz por ordem de verba

                            ReDim Preserve glfMovimento(15, UBound6(glfMovimento, 2) + 1)
                            ReDim Preserve glfArrayAnterior(15, UBound6(glfArrayAnterior, 2) + 1)
                            'essa matriz so vai ter um elemento, mas o redim preserva em relacao ao penultimo elemento

                            glfMovimento(1, UBound6(glfMovimento, 2)) = rsMovimentoVariavel("cdMatricula").Value
                            glfMovimento(2, UBound6(glfMovimento, 2)) = rsMovimentoVariavel("Sqcontrato").Value
                            glfNomePessoa = ProcuraPessoa(rsMovimentoVariavel("cdMatricula").Value)
                            glfMovimento(3, UBound6(glfMovimento, 2)) = glfNomePessoa
                            glfMovimento(4, UBound6(glfMovimento, 2)) = rsMovimentoVariavel("tpCalculo").Value
                            glfMovimento(5, UBound6(glfMovimento, 2)) = rsMovimentoVariavel("sqIntegracao").Value
                            glfMovimento(6, UBound6(glfMovimento, 2)) = rsMovimentoVariavel("sqMovimento").Value
                            glfMovimento(7, UBound6(glfMovimento, 2)) = rsMovimentoVariavel("cdVerba").Value
                            glfMovimento(8, UBound6(glfMovimento, 2)) = Procuraverba(rsMovimentoVariavel("cdVerba").Value, "A")
                            ' A "B" or a blank retificação is shown as empty, so "B", " " and ""
                            ' all display alike, while "C" stays "C".
                            glfMovimento(9, UBound6(glfMovimento, 2)) = If(rsMovimentoVariavel("inRetificacao").Value = "B" Or Trim(rsMovimentoVariavel("inRetificacao").Value) = "", "", rsMovimentoVariavel("inRetificacao").Value)
                            ' The stored value is formatted with two decimals and no grouping,
                            ' whereas the substitute value below uses the grouped "###,##0.00"
                            ' mask.
                            glfMovimento(11, UBound6(glfMovimento, 2)) = Format6(rsMovimentoVariavel("vlMovimento").Value, "0.00", 0, 0)

                            ' BuscaValorFicha is called with the first day of the competence
                            ' month; its result drives both the substitution and the status
                            ' column.
                            kk = BuscaValorFicha(rsMovimentoVariavel("cdMatricula").Value, rsMovimentoVariavel("Sqcontrato").Value, "01/" & mskDtMov.FormattedText)
                            ' When kk is 0, no ficha value was found, and with Substitui checked
                            ' the shown value is replaced by the typed txtValor.
                            If Not kk Then
                                If chkSubstitui.Value Then 'substitui
                                    glfMovimento(11, UBound6(glfMovimento, 2)) = Format6(txtValor.Text, "###,##0.00", 0, 0)
                                End If
                            End If
                            ' Status rule: a ficha value gives "Sim". Without one, Gera plus
                            ' Substitui gives "Não", Gera alone gives "Mov", and no Gera gives
                            ' "Não".
                            If kk Then
                                glfMovimento(15, UBound6(glfMovimento, 2)) = "Sim"
                            Else
                                If chkGera.Value Then
                                    If chkSubstitui.Value Then 'substitui
                                        glfMovimento(15, UBound6(glfMovimento, 2)) = "Não"
                                    Else
                                        glfMovimento(15, UBound6(glfMovimento, 2)) = "Mov"
                                    End If
                                Else
                                    glfMovimento(15, UBound6(glfMovimento, 2)) = "Não"
                                End If
                            End If

                            ' Copies only the columns filled above (1–9, 11, 15), so
                            ' glfArrayAnterior keeps the entry as loaded beside glfMovimento at
                            ' the same index.
                            glfArrayAnterior(1, UBound6(glfArrayAnterior, 2)) = glfMovimento(1, UBound6(glfMovimento, 2))
                            glfArrayAnterior(2, UBound6(glfArrayAnterior, 2)) = glfMovimento(2, UBound6(glfMovimento, 2))
                            glfArrayAnterior(3, UBound6(glfArrayAnterior, 2)) = glfMovimento(3, UBound6(glfMovimento, 2))
                            glfArrayAnterior(4, UBound6(glfArrayAnterior, 2)) = glfMovimento(4, UBound6(glfMovimento, 2))
                            glfArrayAnterior(5, UBound6(glfArrayAnterior, 2)) = glfMovimento(5, UBound6(glfMovimento, 2))
                            glfArrayAnterior(6, UBound6(glfArrayAnterior, 2)) = glfMovimento(6, UBound6(glfMovimento, 2))
                            glfArrayAnterior(7, UBound6(glfArrayAnterior, 2)) = glfMovimento(7, UBound6(glfMovimento, 2))
                            glfArrayAnterior(8, UBound6(glfArrayAnterior, 2)) = glfMovimento(8, UBound6(glfMovimento, 2))
                            glfArrayAnterior(9, UBound6(glfArrayAnterior, 2)) = glfMovimento(9, UBound6(glfMovimento, 2))
                            glfArrayAnterior(11, UBound6(glfArrayAnterior, 2)) = glfMovimento(11, UBound6(glfMovimento, 2))
                            glfArrayAnterior(15, UBound6(glfArrayAnterior, 2)) = glfMovimento(15, UBound6(glfMovimento, 2))

                            rsMovimentoVariavel.MoveNext()
                        Loop
                    Else
                        'esse movimento variavel não existe ou não esta selecionado
                        'buscar fichas financeiras desta pessoa
                        If chkGera.Value Then 'gerar
                            ' Defaults to generating; the check below may clear it to 0.
                            achei2 = -1
                            ' The check is skipped only when both fields hold exactly these
                            ' default strings. Any other text, such as "0" or "100,00", runs the
                            ' broader query.
                            If txtValorDe.Text = "0,00" And txtValorAte.Text = "999.999.999,99" Then
                                achei2 = -1
                            Else
                                ' This query drops the value range, retificação and sqHabilitacao
                                ' filters. An employee whose only movement for this verba and
                                ' month lies outside the typed range therefore gets no generated
                                ' entry. For example, a range of 100,00–200,00 with an existing
                                ' 50,00 sets achei2 to 0.
                                glbSQL = "Select * from MovimentoVariavel where (cdMatricula = " & rsMovimento("cdMatricula").Value
                                glbSQL = glbSQL & " and sqContrato = " & rsMovimento("Sqcontrato").Value & ")"
                                glbSQL = glbSQL & " and cdVerba = " & NumeroSQL(mskcdVerba.Text)
                                glbSQL = glbSQL & " and TpCalculo = " & CStr(glfTpCalculo)
                                glbSQL = glbSQL & " and dtCompetencia Between #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtMov.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
                                ' Called without a recordset argument, so the result is read
                                ' through glbSnapShot.
                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSERVER_, glbPlataforma) Then
                                    If Not glbSnapShot.EOF Then
                                        achei2 = 0
                                    End If
                                    glbSnapShot.Close()
                                End If
                            End If

                            If achei2 Then
                                ReDim Preserve glfMovimento(15, UBound6(glfMovimento, 2) + 1)
                                ReDim Preserve glfArrayAnterior(15, UBound6(glfArrayAnterior, 2) + 1)
                                'essa matriz so vai ter um elemento, mas o redim preserva em relacao ao penultimo elemento
                                '15 elementos, que sao: pis,cic,nome,tpcalculo,sqintegracao,sqmovimento,cdverba,nm_verba(pesquisa), inreting, matricula, contrato,divg

                                glfMovimento(1, UBound6(glfMovimento, 2)) = rsMovimento("cdMatricula").Value
                                ' A generated entry takes matricula and contract from the employee
                                ' record. It has no integration or movement sequence, so those are
                                ' "0", and the verba code and value come from the form.
                                glfMovimento(2, UBound6(glfMovimento, 2)) = rsMovimento("Sqcontrato").Value
                                glfNomePessoa = ProcuraPessoa(rsMovimento("cdMatricula").Value)
                                glfMovimento(3, UBound6(glfMovimento, 2)) = glfNomePessoa
                                glfMovimento(4, UBound6(glfMovimento, 2)) = CStr(glfTpCalculo)
                                glfMovimento(5, UBound6(glfMovimento, 2)) = "0"
                                glfMovimento(6, UBound6(glfMovimento, 2)) = "0"
                                glfMovimento(7, UBound6(glfMovimento, 2)) = mskcdVerba.Text
                                ' The name column is filled from the lblNmFuncionario caption
                                ' rather than from Procuraverba.
                                glfMovimento(8, UBound6(glfMovimento, 2)) = lblNmFuncionario.Caption
                                Select Case cboInRetificacao.ListIndex
                                    Case 0
                                        glfMovimento(9, UBound6(glfMovimento, 2)) = ""
                                    Case 1
                                        glfMovimento(9, UBound6(glfMovimento, 2)) = "C"
                                    Case 2
                                        glfMovimento(9, UBound6(glfMovimento, 2)) = "D"
                                    Case 3
                                        glfMovimento(9, UBound6(glfMovimento, 2)) = "I"
                                    Case Else
                                        glfMovimento(9, UBound6(glfMovimento, 2)) = ""
                                End Select
                                glfMovimento(11, UBound6(glfMovimento, 2)) = Format6(txtValor.Text, "###,##0.00", 0, 0)

                                'logica:
                                'se a verba existe, troque o campo substitui para a logica que o movimento ja existe - MovimentoVariavel
                                'senao - se o calculo está fechado, mostre em vermelho: FichaFinan
                                'caso contrário, inclua normalmente

                                'se a verba ja existe no movimento normal, mostra na tela de substituicao, junto com o campo campo substitui
                                If BuscaValorFicha(rsMovimento("cdMatricula").Value, rsMovimento("Sqcontrato").Value, "01/" & mskDtMov.FormattedText) Then
                                    'se existe um movimento navariavel entao nao pode gerar como aviso e discosiderar a opcao substitui.
                                    glfMovimento(15, UBound6(glfMovimento, 2)) = "Sim"
                                    'esta gerando na variavel, entao nao deve aparecer no avisos  - para nao salvar na rescisao.
                                    If chkGera.Value Then
                                        ' Inside this branch chkGera is already set, so whenever a
                                        ' ficha value exists the sequence, name, retificação and
                                        ' value columns are blanked with a single space.
                                        glfMovimento(5, UBound6(glfMovimento, 2)) = " "
                                        glfMovimento(8, UBound6(glfMovimento, 2)) = " "
                                        glfMovimento(9, UBound6(glfMovimento, 2)) = " "
                                        glfMovimento(11, UBound6(glfMovimento, 2)) = " "
                                    End If
                                Else
                                    glfMovimento(15, UBound6(glfMovimento, 2)) = "Não"
                                End If

                                glfArrayAnterior(1, UBound6(glfArrayAnterior, 2)) = glfMovimento(1, UBound6(glfMovimento, 2))
                                glfArrayAnterior(2, UBound6(glfArrayAnterior, 2)) = glfMovimento(2, UBound6(glfMovimento, 2))
                                glfArrayAnterior(3, UBound6(glfArrayAnterior, 2)) = glfMovimento(3, UBound6(glfMovimento, 2))
                                glfArrayAnterior(4, UBound6(glfArrayAnterior, 2)) = glfMovimento(4, UBound6(glfMovimento, 2))
                                glfArrayAnterior(5, UBound6(glfArrayAnterior, 2)) = glfMovimento(5, UBound6(glfMovimento, 2))
                                glfArrayAnterior(6, UBound6(glfArrayAnterior, 2)) = glfMovimento(6, UBound6(glfMovimento, 2))
                                glfArrayAnterior(7, UBound6(glfArrayAnterior, 2)) = glfMovimento(7, UBound6(glfMovimento, 2))
                                glfArrayAnterior(8, UBound6(glfArrayAnterior, 2)) = glfMovimento(8, UBound6(glfMovimento, 2))
                                glfArrayAnterior(9, UBound6(glfArrayAnterior, 2)) = glfMovimento(9, UBound6(glfMovimento, 2))
                                glfArrayAnterior(11, UBound6(glfArrayAnterior, 2)) = glfMovimento(11, UBound6(glfMovimento, 2))
                                glfArrayAnterior(15, UBound6(glfArrayAnterior, 2)) = glfMovimento(15, UBound6(glfMovimento, 2))
                            End If
                        End If
                    End If
                    ' Closed only on the success path of the per-employee query; when it fails to
                    ' open, there is nothing to close.
                    rsMovimentoVariavel.Close()
                End If

                rsMovimento.MoveNext()
            Loop

            rsMovimento.Close()

            If chkSubstitui.Value Then
                sbbButtonBar.Buttons("Exclui").Enabled = False
                ' For each entry k, every later entry m with the same matricula, contract and
                ' verba (rows 1, 2, 7) is compared. Both entries of a matching pair are relabelled
                ' "Dup", so entries 2, 5 and 7 that all match end up as "Dup".
                For k = 1 To UBound6(glfMovimento, 2)
                    If glfMovimento(15, UBound6(glfMovimento, 2)) = "Não" Then
                        For m = k + 1 To UBound6(glfMovimento, 2)
                            If glfMovimento(1, k) = glfMovimento(1, m) And glfMovimento(2, k) = glfMovimento(2, m) And _
                                glfMovimento(7, k) = glfMovimento(7, m) Then
                                glfMovimento(15, m) = "Dup"
                                glfMovimento(15, k) = "Dup"
                            End If
                        Next
                    End If
                Next

            Else
                ' Without Substitui, Exclui is set only when glfInCalculoFechado is true;
                ' otherwise the button keeps whatever state it already had.
                If glfInCalculoFechado Then
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                End If

            End If
            ' Grava follows the same rule: its state changes only when glfInCalculoFechado is
            ' true.
            If glfInCalculoFechado Then
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            End If
            ' Because index 0 is never filled, the upper bound equals the number of entries
            ' loaded; for example, three entries give 3 rows.
            trgMovimento.Rows = UBound6(glfMovimento, 2)
        Catch ex As Exception
            ' Any exception, such as a FormatException from NumeroSQL, is passed to supTrataErro.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
