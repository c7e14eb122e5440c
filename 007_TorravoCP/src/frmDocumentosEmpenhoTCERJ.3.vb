' Handles the TCE-RJ supporting-document screen for an empenho (commitment) and saves
' travel-ticket documents. Form_Load fills the key fields from the global empenho context or, when
' opened from the menu, from the movement date. It marks the form with a "#LIMPAR#" tag so that
' Form_Paint finishes setup only once, on the first paint. GravaBilhete builds a Jet-style INSERT
' or UPDATE from the ticket fields, runs it on the TC database, then refreshes the empenho's
' monthly totals. funMovimentoBloqueado looks up the blocked-month id for the chosen month and
' management unit.
Imports VBLibrary
Imports SULibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

    Private Sub Form_Load() Handles MyBase.Load

        ' Keeps the caller's help context id so it can be restored once this form's controls have
        ' their own ids.
        Dim iContextoIDFuncao As Short
        '...Apresenta uma dica toda vez que o mouse estiver posicionado sobre o objeto
        '   herdada na criação do objeto.
        iContextoIDFuncao = CShort(glbContextIDFuncao)

        '...define novo valor para obter linkagem com o HTML de Help
        If SISTEMA_ENTRADA = "CPcetil" Then
            ' The help id depends on which system started the program; any other entry system
            ' falls back to 4106.
            glbContextIDFuncao = 2101
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbContextIDFuncao = 1128
        Else
            glbContextIDFuncao = 4106
        End If

        ' Runs while glbContextIDFuncao holds the form-specific id, so every control picks up that
        ' id rather than the caller's.
        subPoeHelpContexIdObjetos((Me))

        '...recupera o verdadeiro identificador do HTML de Help da janela
        glbContextIDFuncao = iContextoIDFuncao

        '...define as permissoes de acesso individualizada para botoes
        supAtribuiPermissaoBotoes((Me))

        '...centraliza o form
        supCentralizaForm((Me))

        '...deixa todos os labels transparentes
        supTornaLabelTransparente((Me))


picNotaFiscal.BorderStyle = 0
picRecibo.BorderStyle = 0
picBilhete.BorderStyle = 0
picFolha.BorderStyle = 0
picDiaria.BorderStyle = 0
picDocumentos.BorderStyle = 0
' Clears any selection left in the shared global by a previous screen.
glbItemSelect = VB6VariantMethods.Null6
' ItemData holds the receipt type code (1 or 2), so code can read the numeric type without parsing
' the text prefix.
cmbTipoRecibo.AddItem("1-Comprovante de recebimentos de recursos antecipados a terceiros", -1)
cmbTipoRecibo.ItemData(cmbTipoRecibo.NewIndex) = 1
cmbTipoRecibo.AddItem("2-Demais recibos de empenhos pagos", -1)
cmbTipoRecibo.ItemData(cmbTipoRecibo.NewIndex) = 2
cmbTipoRecibo.Left = 1620
cmbTipoRecibo.Top = 2150


        '...se já existir um empenho aberto então fecha
        If glbTipoEmpenho > 0 Then
            ' A positive glbTipoEmpenho means an empenho is already loaded, so the form opens with
            ' its keys fixed instead of as a fresh entry from the menu.
            locPeloMenu = False
        Else
            locPeloMenu = True
        End If

        If Not locPeloMenu Then
            ' Copies the current empenho's keys into the fields; locnrEmpenhoAnt keeps the number
            ' so later edits can be compared against it.
            mskEmpenho.Text = glbNrEmpenho
            locnrEmpenhoAnt.Value = glbNrEmpenho
            mskSubEmpenho.Text = CStr(glbSequenciaSubEmpenho)
            mskMes.Text = CStr(glbMes)
            ' With glbPermissaoUG = 9999 the unit comes from glbcdUGArgumento; otherwise the
            ' user's own unit is used. Either way it is padded to four digits, e.g. 42 becomes
            ' "0042".
            If glbPermissaoUG = 9999 Then
                mskcdUG.Text = CStr(CInt(glbcdUGArgumento))
                mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
                mskcdUG.Description = glbdsUGCriacao
            Else
                mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                mskcdUG.Description = glbdsPermissaoUG
            End If
            ' The unit is locked because the empenho already belongs to it, and the button bar is
            ' switched to query mode.
            mskcdUG.Enabled = False
            sbbButtonBar_Consulta()
        Else
            ' A menu start clears the global empenho keys and defaults the month to the month of
            ' the movement date.
            glbNrEmpenho = ""
            locnrEmpenhoAnt.Value = ""
            glbSequenciaSubEmpenho = 0
            mskMes.Text = CStr(Month(VariaveisGlobais.glbDtMovimento))
            If glbPermissaoUG = 9999 Then
                mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
                mskcdUG.Description = glbdsUGCriacao
            Else
                mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                mskcdUG.Description = glbdsPermissaoUG
            End If
        End If
        ' The year always comes from the movement date. glbMes and glbAnoEmpenho are then read
        ' back from the fields so the globals match the screen.
        mskAno.Text = CStr(Year(VariaveisGlobais.glbDtMovimento))
        glbMes = CShort(mskMes.Text)
        glbAnoEmpenho = CShort(mskAno.Text)
        picTabs.Tab = 0
        locTabAtivo = 1

        ' Read and cleared by Form_Paint, so its first-paint work runs only once.
        Me.Tag = "#LIMPAR#"
        locPrimeiraVez = True
    End Sub

    Private Sub Form_Paint() Handles Me.Paint

        '... limpa todos os campos da tela
        If Me.Tag = "#LIMPAR#" Then
            ' On the first paint, focus goes to the month field only when an empenho was passed
            ' in. Clearing the tag stops this from running on later repaints.
            Me.Enabled = True
            If Not locPeloMenu Then
                Call supVoltaCampo((mskMes))
            End If
            Me.Tag = ""
            ' Lets the form see key presses before the focused control does.
            Me.KeyPreview = True
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

    End Sub

    Private Function funMovimentoBloqueado(ByVal parMesMovimento As Object) As String

        ' Returns the idMesBloqueado of the MovimentoBloqueado row for the given month and the
        ' unit in mskcdUG, or "0" when there is none. If the query cannot be opened, it resets the
        ' mouse pointer and exits without assigning a result.
        Dim snpMovimento As DAORecordset = Nothing

        '...pesquisa o id do mes do movimento, para gravar no campo de referencia (RJ_...)
        glbSQL = "SELECT * FROM MovimentoBloqueado"
        ' The month is concatenated as is, so the caller must pass a value that is already valid
        ' SQL.
        glbSQL = glbSQL & " WHERE dtMesMovimento = " & parMesMovimento
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

        If Not supCreateRecordset(glbSQL, 0, _
                                glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                2, glbPlataforma, _
                                snpMovimento) Then
            Screen6.MousePointer = 0 'Default
            Exit Function
        Else
            If snpMovimento.EOF = True Then
                funMovimentoBloqueado = "0"
            Else
                funMovimentoBloqueado = CStr(snpMovimento("idMesBloqueado").Value)
            End If
            snpMovimento.Close()
        End If


    End Function
    ''' <summary>
    ''' Saves the ticket typed on screen. If buscaDocBilhete finds no ticket with these keys, it
    ''' inserts one (locUpdate = 2); otherwise it updates that row (locUpdate = 1).
    ''' </summary>
    Private Sub GravaBilhete()

        If buscaDocBilhete(mskAno.Text, Val(mskMes.Text), mskEmpenho.Text, Val(mskSubEmpenho.Text), _
                           txtBilhete.Text, Val(mskcdUG.Text)) = False Then

            locUpdate = 2

            '...monta a inclusão
            glbSQL = "INSERT INTO RJ_DocumentoBilhete ("
            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "dtAnoEmpenho, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrSequenciaSubempenho, "
            glbSQL = glbSQL & "idEmpenho, "
            glbSQL = glbSQL & "nrBilhete, "
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "cdFornecedor, "
            glbSQL = glbSQL & "nrCGCCPF, "
            glbSQL = glbSQL & "vlTotal, "
            glbSQL = glbSQL & "dsMotivo, "
            glbSQL = glbSQL & "dtEmissaoBilhete, "
            glbSQL = glbSQL & "nmRazaoSocial, "
            glbSQL = glbSQL & "dtPagamento, "
            glbSQL = glbSQL & "dtSaida, "
            glbSQL = glbSQL & "dtChegada, "
            glbSQL = glbSQL & "hsSaida, "
            glbSQL = glbSQL & "hsChegada, "
            glbSQL = glbSQL & "NrMatricula, "
            glbSQL = glbSQL & "nmFuncionario, "
            glbSQL = glbSQL & "dsDestino, "
            glbSQL = glbSQL & "VALIDO) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Val(mskMes.Text)
            glbSQL = glbSQL & ", " & Val(mskAno.Text)
            ' Text values in the INSERT use double quotes, with supDuplicaAspas doubling embedded
            ' quotes. idEmpenho is always 1.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(mskEmpenho.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & ", " & 1
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtBilhete.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Val(mskcdUG.Text)

            glbSQL = glbSQL & ", " & Val(mskCredorBilhete.Text)
            glbSQL = glbSQL & ", " & Val(mskCgcBilhete.Text)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtValorBilhete.Text)
            ' An empty description is stored as a single space instead of an empty string; the
            ' UPDATE does the same.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(txtDescricaoBilhete.Text = "", " ", txtDescricaoBilhete.Text)) & Chr(34)
            ' Dates become Jet literals in month/day/year order, e.g. 05/03/2024 typed as
            ' day/month becomes #03/05/2024#.
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtEmissaoBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtRazaoBilhete.Text) & Chr(34)
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtPagamentoBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtSaidaBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtChegadaBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            ' A time typed as "hh:mm" is stored as a number by joining its hour and minute digits,
            ' e.g. "08:45" gives "0845", stored as 845.
            glbSQL = glbSQL & ", " & Val(Mid(txtHrSaidaBilhete.Text, 1, 2) & Mid(txtHrSaidaBilhete.Text, 4, 2))
            glbSQL = glbSQL & ", " & Val(Mid(txtHrChegadaBilhete.Text, 1, 2) & Mid(txtHrChegadaBilhete.Text, 4, 2))
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtMatriculaBilhete.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtViajanteBilhete.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtDestinoBilhete.Text) & Chr(34)
            glbSQL = glbSQL & ", " & True
            glbSQL = glbSQL & ")"

            glbServico = "Inclusão: Bilhete " & Trim(txtBilhete.Text)
        Else

            locUpdate = 1

            '...monta a alteração
            glbSQL = "UPDATE RJ_DocumentoBilhete SET "
            glbSQL = glbSQL & "cdFornecedor = " & Val(mskCredorBilhete.Text)
            glbSQL = glbSQL & ", nrCGCCPF = " & Val(mskCgcBilhete.Text)
            glbSQL = glbSQL & ", vlTotal = " & supConverteNumeroFormatoAmericano(txtValorBilhete.Text)
            glbSQL = glbSQL & ", dsMotivo = " & Chr(34) & supDuplicaAspas(If(txtDescricaoBilhete.Text = "", " ", txtDescricaoBilhete.Text)) & Chr(34)
            glbSQL = glbSQL & ", dtEmissaoBilhete = #" & VB6Methods.Format6(mskDtEmissaoBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", nmRazaoSocial = " & Chr(34) & supDuplicaAspas(txtRazaoBilhete.Text) & Chr(34)
            glbSQL = glbSQL & ", dtPagamento = #" & VB6Methods.Format6(mskDtPagamentoBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", dtSaida = #" & VB6Methods.Format6(mskDtSaidaBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", dtChegada = #" & VB6Methods.Format6(mskDtChegadaBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", hsSaida = " & Val(Mid(txtHrSaidaBilhete.Text, 1, 2) & Mid(txtHrSaidaBilhete.Text, 4, 2))
            glbSQL = glbSQL & ", hsChegada = " & Val(Mid(txtHrChegadaBilhete.Text, 1, 2) & Mid(txtHrChegadaBilhete.Text, 4, 2))
            glbSQL = glbSQL & ", NrMatricula = " & Chr(34) & supDuplicaAspas(txtMatriculaBilhete.Text) & Chr(34)
            glbSQL = glbSQL & ", nmFuncionario = " & Chr(34) & supDuplicaAspas(txtViajanteBilhete.Text) & Chr(34)
            glbSQL = glbSQL & ", dsDestino = " & Chr(34) & supDuplicaAspas(txtDestinoBilhete.Text) & Chr(34)
            glbSQL = glbSQL & ", VALIDO = " & True
            ' The WHERE clause matches the same keys used by the lookup. Here text keys use single
            ' quotes, with embedded apostrophes doubled.
            glbSQL = glbSQL & " Where dtAnoEmpenho = " & Val(mskAno.Text)
            glbSQL = glbSQL & " And dtMesMovimento = " & Val(mskMes.Text)
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " And idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & " And nrBilhete = '" & Replace(txtBilhete.Text, "'", "''") & "'"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            '...armazena o valor para poder retornar caso necessário
            locValorAnterior = If(snpDocumentos("VALIDO").Value, snpDocumentos("vlTotal").Value, 0)

            glbServico = "Alteração: Bilhete " & Trim(txtBilhete.Text)

        End If

        ' CDec raises an error if the value field does not hold a number.
        locValorComprovado = CDec(txtValorBilhete.Text)

        '...Efetua a consulta ao banco de dados
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, 4, glbPlataforma) Then
            '...volta o cursor para o lugar normal de trabalho
            Screen6.MousePointer = 0 'Default
            ' When the statement fails, the pending transaction is rolled back and the monthly
            ' totals are left untouched.
            sugRollback()
            Exit Sub
        Else

            '...atualiza os valores mensais na tabela do RJ_DocumentoEmpenho
            Call buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), _
                                     Val(mskcdUG.Text))

        End If


        ' Closes the document recordset read by the update branch above.
        snpDocumentos.Close()


    End Sub
End Class
