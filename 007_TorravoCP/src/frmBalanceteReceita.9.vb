' Drives a revenue trial-balance form. Form_Load switches the database globals when entered from
' IAcetil, loads the fund-source mask for the exercise year and builds the all-nines "all sources"
' code. The first Paint clears the form once, and the Limpa handler resets the fields and picks
' the report code from txtTipoOpcao. ConsisteDia pulls an invalid day back to the month's last
' day, funDsCategoria looks up a revenue-nature description, and funWordWrapString splits text
' into printed lines. Form_Unload restores the IA database globals and releases the shared
' parameter objects.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.CheckBoxConstants
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.CP.Dominio.Objetos
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.BLL
Imports GARMETIX.Financeira.CP.Dominio

Partial Public Class frmBalanceteReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Resets every filter to its default for the option held in txtTipoOpcao, so it must run after
    ''' Form_Load has built locTodasFonteRecurso and the fund-source mask.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskdtMes.Text = Month(glbDtMovimento)
        If txtTipoOpcao.Text = "Balancete da Receita Mensal" Then mskdtDia.Text = Month(glbDtMovimento) Else mskdtDia.Text = Day(glbDtMovimento)
        lblDsMesExtenso.Caption = ""
        chkListaFonteRecurso.Value = vbUnchecked
        chkNaturezaReceita.Value = vbUnchecked

        ' A permission of 9999 selects the creation UG; any other value is used directly as the UG
        ' code, padded to four digits.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' CInt needs the UG text to be numeric, which the four-digit Format6 above provides; the
        ' group record is loaded for that UG.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        mskcdFonteRecurso.Text = ""
        mskcdFonteRecurso.Description = ""

        locQuebroufonte = 0
        locQuebrouAplicacao = 0
        sbbButtonBar.ButtonEnabled("Imprime") = True

        supVoltaCampo(mskcdUG)

        ' Daily uses report code 47 and monthly uses 42; both preset the fund source to the
        ' all-nines code.
        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            loccdRelatorio = 47
            mskcdFonteRecurso.Text = locTodasFonteRecurso

            If Year(glbDtMovimento) >= 2008 Then
                mskcdFonteRecurso.Enabled = False
                mskcdFonteRecurso.Description = "Todos"
            End If
        Else
            If txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
                loccdRelatorio = 42
                mskcdFonteRecurso.Enabled = True
                mskcdFonteRecurso.Text = locTodasFonteRecurso
                mskcdFonteRecurso.Description = "Todos"
            End If
        End If

        ' When application codes are in use, the field is filled with the "all" code and locked
        ' together with its checkbox.
        If glbidUtilizaAplicacao <> 0 Then
            chkListaCodigoAplicacao.Value = 0
            subAtribuiTodosParaCdAplicacao(mskcdAplicacao, lblDescricao, False, locCodigoAplicacao)
            mskcdAplicacao.Description = lblDescricao.Caption
            chkListaCodigoAplicacao.Enabled = False
            mskcdAplicacao.Enabled = False
        End If

        chkFUNDEFSeparado.Value = vbChecked
        chkListarRestituicao.Value = vbUnchecked
        chkListarDeducoesSTN.Value = vbUnchecked

        chkIntra.Value = vbChecked
        chkIntra.Visible = False
        ' VB's Or evaluates both sides, so funBuscaIdFormaContabilizacaoUG is called even for UG
        ' codes of 9000 or more. chkIntra ends checked in every case, and only its visibility
        ' depends on this test.
        If Val(mskcdUG.Text) >= 9000 Or funBuscaIdFormaContabilizacaoUG(CInt(mskcdUG.Text)) = enuTipoBaseDados.MSC Then
            chkIntra.Value = vbChecked
            chkIntra.Visible = True
        End If

        ' In deduction mode Form_Load renames chkFUNDEFSeparado to the STN deductions caption. For
        ' the monthly report both boxes are hidden and cleared, and the STN deductions flag is set
        ' instead.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
            chkFUNDEFSeparado.Visible = False
            chkListarRestituicao.Visible = False
            chkFUNDEFSeparado.Value = vbUnchecked
            chkListarRestituicao.Value = vbUnchecked
            chkListarDeducoesSTN.Value = vbChecked
        End If

        ' This last assignment wins, so the fund-source field is left disabled whichever option
        ' set it earlier.
        mskcdFonteRecurso.Enabled = False
        locdsTitulo1 = txtTipoOpcao.Text
        locdsTitulo2 = ""
    End Sub

    ''' <summary>
    ''' Builds dd/mm/yyyy from the day and month fields and the movement year. Only when that date
    ''' is invalid does it step down from 31 to 28, e.g. 31/04 becomes 30 and 30/02 in a non-leap
    ''' year becomes 28, and then sets locData. If no day from 31 to 28 is valid, the counter leaves
    ''' the loop at 27 and that value is written.
    ''' </summary>
    Private Sub ConsisteDia()
        Dim locDesconsiderou As Short

        If Not IsDate6(Format6(mskdtDia.Text, "00", 0, 0) & "/" & Format6(mskdtMes.Text, "00", 0, 0) & "/" & Year(glbDtMovimento)) Then
            For locDesconsiderou = 31 To 28 Step -1
                If IsDate6(Format6(locDesconsiderou, "00", 0, 0) & "/" & Format6(mskdtMes.Text, "00", 0, 0) & "/" & Year(glbDtMovimento)) Then Exit For
            Next
            mskdtDia.Text = locDesconsiderou
            locData = CDate6(Format6(mskdtDia.Text, "00", 0, 0) & "/" & Format6(mskdtMes.Text, "00", 0, 0) & "/" & Year(glbDtMovimento))
        End If
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        If glbUFPrefeitura = "RS" Then
            chkListarRestituicao.Visible = False
        End If
        ' The tag marks the form for a one-time clear at the first Paint, after the controls
        ' exist.
        Me.Tag = "#LIMPAR#"

        ' Entering from IAcetil points the shared database globals at CP; Form_Unload swaps them
        ' back to IA.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

        glfParametrosMovimento = New clsParametrosPL
        glfParametrosMovimento.CarregaVigencia("01/01/" & glbExercicio)
        glfMascaraFonteRecurso = glfParametrosMovimento.MascaraFonteRecursos
        mskcdFonteRecurso.Mask = glfMascaraFonteRecurso

        ' Gives one 9 per character of the mask, e.g. a mask of length 4 yields "9999", used as
        ' the "all fund sources" code.
        locTodasFonteRecurso = 9

        Dim i As Short
        For i = 1 To Len6(glfMascaraFonteRecurso) - 1
            locTodasFonteRecurso = locTodasFonteRecurso & "9"
        Next i
        locTodosCodigoAplicacao = 9999999

        If glbidUtilizaAplicacao = 0 Then
            chkListaCodigoAplicacao.Visible = False
            chkListaCodigoAplicacao.Value = vbUnchecked
            mskcdAplicacao.Visible = False
        Else
            locTodosCodigoAplicacao = funRetornaCodigoTodosAplicacao("")

            chkListaCodigoAplicacao.Caption = If(glbidUtilizaAplicacao = enuidAplicacao.IdentificaPlanoAplicacao, "Por Detal&hamento da Fonte", "Por Código de A&plicação")
        End If

        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            chkFUNDEFSeparado.Caption = "&Deduções da Receita - STN"
            chkNaturezaReceita.Visible = True
        End If

    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        ' Clearing the tag makes the reset and KeyPreview happen only on the first paint.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
        End If
        ' A nonzero glbChamadoIGcetil sends Alt+F4 so the window that called this form closes as
        ' well.
        If glbChamadoIGcetil <> 0 Then SendKeys("%{F4}", False)
        clsGrupoUnidadeGestora = Nothing
        glfParametrosMovimento = Nothing
    End Sub

    ''' <summary>
    ''' Returns "Categoria Não Cadastrada" unless a row matches. The id is concatenated into the SQL
    ''' text, and the row is read only when supCreateRecordset returns False.
    ''' </summary>
    Private Function funDsCategoria(ByVal paridCategoria As Double) As String

        Dim lTabela As VBLibrary.DAORecordset
        Dim locTextoSQL As String

        locTextoSQL = "SELECT dsNaturezaReceita FROM DATAVIEW_NATUREZA_RECEITA WHERE idNaturezaReceita = " & paridCategoria

        funDsCategoria = "Categoria Não Cadastrada"
        If Not supCreateRecordset(locTextoSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enumTipoSnapshot, glbPlataforma, lTabela) Then
            If Not lTabela.EOF Then funDsCategoria = lTabela!dsNaturezaReceita.Value
            lTabela.Close()
        End If

    End Function

    Private Function funWordWrapString(ByVal parString As String, ByVal parMargemEsquerda As Integer, ByVal parDeveImprimir As Boolean, ByVal parNegrito As Boolean) As Short
        '*****************************************************************************
        'Esta função quebra um string em linhas de até 90 caracteres
        ' retorna COUNT de linhas impressas.
        '*****************************************************************************
        Dim locString As String
        ' locLinhaAtual holds the current segment between carriage returns; locString holds the
        ' piece printed on each pass.
        Dim locLinhaAtual As String
        Dim locIndex As Short
        Dim locPosBranco As Short
        Dim locWordCount As Short

        locString = ""
        locLinhaAtual = ""
        funWordWrapString = 0

        locWordCount = 90 'Número máximo de caracteres por linha, incluindo brancos a serem considerados

        ' The outer loop splits at each Chr(13). A CR at the very start yields a single-space
        ' segment, so a blank line is still printed and counted. A trailing CR leaves an empty
        ' remainder, which ends the loop.
        Do While parString <> ""
            If InStr(parString, Chr(13)) > 0 Then
                If InStr(parString, Chr(13)) = 1 Then
                    locLinhaAtual = " "
                Else
                    locLinhaAtual = Strings.Left(parString, InStr(parString, Chr(13)) - 1)
                End If
                parString = Mid(parString, InStr(parString, Chr(13)) + 1)
            Else
                locLinhaAtual = parString
                parString = ""
            End If


            Do While locLinhaAtual <> ""

                If Len6(locLinhaAtual) > locWordCount Then
                    locPosBranco = 0

                    ' Scans backward from the end and keeps the most recent space seen, stopping
                    ' at the first one at or below 90. With spaces at 40 and 95 in a 100-character
                    ' line, 95 is passed over and the break falls at 40. If the only spaces lie
                    ' beyond 90, the position is reset to 0.
                    If InStr(locLinhaAtual, Chr(32)) > 0 Then
                        'quebra o string no branco
                        For locIndex = Len6(locLinhaAtual) To 1 Step -1
                            If Mid(locLinhaAtual, locIndex, 1) = Chr(32) Then
                                locPosBranco = locIndex
                                If locIndex <= locWordCount Then
                                    Exit For
                                End If
                            End If
                        Next

                        If locPosBranco > locWordCount Then
                            locPosBranco = 0 'Não tem branco antes das 90 posições
                        End If
                    End If

                    ' A break at a space keeps the space on the first piece, which is passed to
                    ' fugWordWrapCompletaBrancos with the width. With no usable space the text is
                    ' cut hard at 90 characters.
                    If locPosBranco > 0 Then
                        'quebra a primeira linha de desc econtômica em branco
                        locString = Strings.Left(locLinhaAtual, locPosBranco)
                        locLinhaAtual = Strings.Right(locLinhaAtual, Len6(locLinhaAtual) - locPosBranco)
                        fugWordWrapCompletaBrancos(locString, locWordCount)
                    Else
                        'quebra a primeira linha de desc econtômica antes de 90 posições
                        locString = Strings.Left(locLinhaAtual, locWordCount)
                        locLinhaAtual = Strings.Right(locLinhaAtual, Len6(locLinhaAtual) - locWordCount)
                    End If

                Else
                    locString = locLinhaAtual
                    locLinhaAtual = ""
                End If

                'pega a última linha
                locLinhaAtual = RTrim(locLinhaAtual)

                ' The bold flag "<N>" goes to supImprimeLinha, and the left margin is added as
                ' spaces. When chkNaturezaReceita is checked, locLinha is reset to 225 spaces
                ' after each printed line.
                If parDeveImprimir Then
                    If parNegrito Then
                        supImprimeLinha(String6(parMargemEsquerda, " ") & locString, "<N>")
                        If chkNaturezaReceita.Value = 1 Then
                            locLinha = String6(225, " ")
                        End If
                    Else
                        supImprimeLinha(String6(parMargemEsquerda, " ") & locString, "")
                        If chkNaturezaReceita.Value = 1 Then
                            locLinha = String6(225, " ")
                        End If
                    End If
                End If

                ' The count rises even when parDeveImprimir is False, so callers can measure how
                ' many lines a text needs without printing it.
                funWordWrapString = funWordWrapString + 1
            Loop
        Loop

    End Function

End Class
