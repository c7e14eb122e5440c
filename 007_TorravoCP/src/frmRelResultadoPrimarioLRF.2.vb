' Builds the filter screen for a report and prints a header block for each group of report rows.
' On load it fills the power and table combos, reads the institution type from Parametros, and
' picks a vigência date and revenue and expense vigência ids from the exercise year. The power
' combo's Leave handler stores a 1-based code in locIdPoder, which the table combo's Click and
' Leave handlers read to decide whether mskcdFuncao is shown. CabecalhoModal prints from the
' current snpRelTabela row through the shared locLinha buffer and keeps cdEntidade in locEntidade
' between calls. Form_Load sets a Tag flag so that Form_Paint clears the form only once.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmRelResultadoPrimarioLRF
    Inherits SUControls.SUForm

    Public WithEvents cmbTabela As SUControls.SUComboBox
    Public WithEvents cmbidPoder As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsFuncao As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents lbldsEntidade As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label9 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents cboTipoTransferencia As SUControls.SUComboBox
    Public WithEvents lblTipoTransferencia As SUControls.SULabel

    'busca valor da vigencia

#Region "Subrotinas e Funções"
    ''' <summary>
    ''' Prints an entity line, then column titles, then, when locTabela is 2, a deductions heading
    ''' and a sub-heading chosen by cdConta. The RPPS branch tests locEntidade, which still holds
    ''' the cdEntidade from the previous call because it is assigned only after this test.
    ''' </summary>
    Private Sub CabecalhoModal()

        'Deverão ser necessárias pelo menos quatro linhas para impressão do cabeçalho.
        If glbLinhasRestantes < 4 Then supNovaPagina()

        'Entidade com valor 0 (ZERO) é referente ao PODER EXECUTIVO no cadastro de Entidades da Lei de Responsabilidade Fiscal
        If snpRelTabela("cdEntidade").Value = 0 Then
            supMontaLinha(locLinha, "Entidade:", 9, "E", 1)
            supMontaLinha(locLinha, "Poder Executivo", 40)
            supImprimeLinha(locLinha)
        Else

            If locEntidade = 300 Then
                supMontaLinha(locLinha, "Entidade:", 9, "E", 1)
                supMontaLinha(locLinha, "RPPS", 40)
                supImprimeLinha(locLinha)
            Else
                ' CLng makes the code a plain number before it is joined into the SQL. If no row
                ' matches, no entity line is printed, but the rest of the header still prints.
                glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & CLng(snpRelTabela("cdEntidade").Value)

                If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, eSnapShot, glbPlataforma) <> cFALSE Then
                    If Not glbSnapShot.EOF Then
                        supMontaLinha(locLinha, "Entidade:", 9, "E", 1)
                        supMontaLinha(locLinha, glbSnapShot("nmEntidade").Value, 42)
                        supImprimeLinha(locLinha)
                    End If
                    ' glbSnapShot is the same global recordset that Form_Load uses, so it is
                    ' closed before any other query runs.
                    glbSnapShot.Close()
                End If
            End If
        End If

        ' Saved here so that the next header compares against this row's entity.
        locEntidade = snpRelTabela("cdEntidade").Value

        supImprimeLinha(locLinha)

        'Cabeçalho título para relatório de despesa 300 de função que não esteja zermado
        If (snpRelTabela("cdEntidade").Value = 300 And snpRelTabela("idNaturezaDespesa").Value <> 0) Then
            supMontaLinha(locLinha, "Funcao", 6, "E", 1)
        End If

        ' All three titles are built into one line before it is printed. The last argument differs
        ' for each: 8, 72 and 77.
        supMontaLinha(locLinha, "Natureza da Despesa / Receita", 30, "E", 8)
        supMontaLinha(locLinha, "Ano", 3, "E", 72)
        supMontaLinha(locLinha, "Mês", 3, "E", 77)
        supImprimeLinha(locLinha)

        If locTabela = 2 Then
            supMontaLinha(locLinha, "Receitas(Deduções)", 20, "E", 5)
            supImprimeLinha(locLinha)

            ' Any cdConta other than 1, 2 or 3 adds no text before the print.
            Select Case snpRelTabela("cdConta").Value
                Case 1 : supMontaLinha(locLinha, "Aplicações Financeiras", 30, "E", 1)
                Case 2 : supMontaLinha(locLinha, "Retorno de Operações de Crédito", 32, "E", 1)
                Case 3 : supMontaLinha(locLinha, "Cancelamento de Restos a Pagar", 30, "E", 1)
            End Select

            supImprimeLinha(locLinha)
        End If
    End Sub

    Private Sub cmbidPoder_Click() Handles cmbidPoder.Click
        ' ListIndex 1 is "2-Adm. Indireta", the only choice that shows the entity mask. Any other
        ' choice also blanks the entity code and description, so an entity picked earlier is not
        ' kept.
        If cmbidPoder.ListIndex = 1 Then
            mskcdEntidade.Visible = True
            Label5.Visible = True
        Else
            mskcdEntidade.Visible = False
            Label5.Visible = False
            lbldsEntidade.Caption = ""
            mskcdEntidade.Text = ""
        End If
    End Sub

    Private Sub cmbidPoder_Leave() Handles cmbidPoder.Leave
        ' Turns the 0-based index into the number in the item's prefix. For example, index 2
        ' ("3-RPPS") gives 3.
        locIdPoder = cmbidPoder.ListIndex + 1
    End Sub

    Private Sub cmbTabela_Click() Handles cmbTabela.Click
        ' Item 1 is Receita and item 2 is Despesa. Only this Click handler also changes the
        ' caption of mskcdCatEconomica.
        Select Case (cmbTabela.ListIndex + 1)
            Case 1
                FrameMeses.Caption = "Arrecadação Bruta"
                fraEmpenhado.Visible = True
                fraEmpenhado.Caption = "Dedução"
                mskcdCatEconomica.Caption = "Natureza da Receita:"
            Case 2
                FrameMeses.Caption = "Liquidado"
                fraEmpenhado.Visible = True
                fraEmpenhado.Caption = "Empenhado"
                If locIdPoder = 3 Then
                    mskcdFuncao.Visible = True
                Else
                    mskcdFuncao.Visible = False
                End If
                mskcdCatEconomica.Caption = "Natureza da Despesa:"
        End Select
    End Sub

    Private Sub cmbTabela_Leave() Handles cmbTabela.Leave
        ' Applies the frame settings again when focus leaves, so a locIdPoder changed since the
        ' last click still decides whether mskcdFuncao is visible.
        Select Case (cmbTabela.ListIndex + 1)
            Case 1
                FrameMeses.Caption = "Arrecadação Bruta"
                fraEmpenhado.Visible = True
                fraEmpenhado.Caption = "Dedução"
            Case 2
                FrameMeses.Caption = "Liquidado"
                fraEmpenhado.Visible = True
                fraEmpenhado.Caption = "Empenhado"
                If locIdPoder = 3 Then
                    mskcdFuncao.Visible = True
                Else
                    mskcdFuncao.Visible = False
                End If
        End Select
    End Sub

#End Region


    Private Sub Form_Load() Handles MyBase.Load
        ' Keeps the caller's glbContextIDFuncao and restores it after permissions and help ids are
        ' assigned, so 3981 applies only during that setup.
        Dim contextoAnterior As Object = 0
        If contextoAnterior = 0 Then
            contextoAnterior = glbContextIDFuncao
        End If
        glbContextIDFuncao = 3981
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        subPoeHelpContexIdObjetos(Me)
        glbContextIDFuncao = CInt(contextoAnterior)
        supTornaLabelTransparente(Me)

        cmbidPoder.AddItem("1-Direta")
        cmbidPoder.AddItem("2-Adm. Indireta")

        'Obtém dados que serão exibidos para o usuário
        glbSQL = "SELECT * FROM UnidadeGestora WHERE idRPPS = 'S'"

        ' If this query fails, loading stops early: cmbTabela stays empty and the vigência fields
        ' are not set.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, eSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            cmbidPoder.AddItem("3-RPPS")
            ' This uses the global glbTipoInstituicao, not locInstituicao, which is only read
            ' further down.
            If glbTipoInstituicao <> 1 And glbSnapShot("idRPPS").Value = "S" Then
                locIdPoder = 3
            End If
        End If

        glbSnapShot.Close()

        cmbTabela.AddItem("1-Receita")
        cmbTabela.AddItem("2-Despesa")

        'Atribui tipo da Instituição
        If Not supCreateRecordset("Parametros", 0, glbDatabaseCP, glbDataBaseCPODBC, eSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            ' When locInstituicao is not 1, Receita is preselected and the power combo is hidden.
            locInstituicao = glbSnapShot("idTipoInstituicao").Value
        End If
        glbSnapShot.Close()

        cmbidPoder.ListIndex = 0

        'Não Fundaço
        If locInstituicao <> 1 Then
            'Inicializa tabela de receita
            cmbTabela.ListIndex = 0
            cmbidPoder.Visible = False
            Label2.Visible = False
        End If

        ' Form_Paint checks for this flag.
        Me.Tag = "#LIMPAR#"

        'Para não carregar a Receita / Despesa
        Dim enviaArquivoSimplificado As Boolean = supExisteSQL("SELECT dtExercicio FROM DiretorioBases" & _
                               " WHERE dtExercicio < " & glbExercicio, 512, glbDataBasePAODBC)

        'Inicializa datas para busca Natureza Receita e Natureza Despesa
        locDtVigencia = #12/30/1899#
        locidVigenciaReceita = Nothing
        locidVigenciaDespesa = Nothing

        ' Example: in 2019, if DiretorioBases has an earlier exercise, the date becomes 01/01/2018
        ' and both ids are looked up for that date. In 2017 the date is 01/01/2017 and both ids
        ' stay Nothing.
        If glbExercicio >= 2018 AndAlso enviaArquivoSimplificado <> False Then
            'Inicializa variavel locDtVigencia para extração dos dados no dia 1 de Janeiro do próximo ano já com a versão da nova receita/despesa
            locDtVigencia = VB6Methods.CDate6("01/01/" & (glbExercicio - 1))
            locidVigenciaReceita = fugBuscaVigenciaNaturezaReceita("01/01/" & (glbExercicio - 1))
            locidVigenciaDespesa = fugBuscaVigenciaNaturezaDespesa("01/01/" & (glbExercicio - 1))
        Else
            locDtVigencia = VB6Methods.CDate6("01/01/" & glbExercicio)
        End If

        TratarReceitasDespesasInexistentes()
        subInsereRegistroComboTipoTransferencia()
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        ' Paint fires many times, so the Tag is cleared first. This makes supLimpaForm run only on
        ' the first paint after Load.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""

            supLimpaForm(Me)
            KeyPreview = True
        End If
    End Sub

End Class
