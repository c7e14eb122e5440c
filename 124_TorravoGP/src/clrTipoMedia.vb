' Maintains the TipoMedia table, where each average type code is linked to a verba (cdVerbaMedia),
' an optional DSR verba (cdVerbaMediaDSR) and a DSR mode (inTipoDSR). Form_Load decides whether
' the form is editable or read-only, fills the combo from TipoMedia and opens snpTipoMedia over
' all rows. Picking a type in the combo stores its code in locTipoMedia, proposes a fixed verba
' for that code, checks that the verba exists, and calls Leitura, which reloads snpTipoMedia for
' that code and fills the fields. Grava and Exclui then use the EOF state of that snpTipoMedia to
' choose insert or update and to allow deletion, building SQL keyed by locTipoMedia inside a
' transaction. Every query goes through the shared glbSQL text, which each call overwrites.
Option Strict Off
Option Explicit On

Imports SULibrary

Public Class clrTipoMedia
	Inherits SULibrary.SUControlador
	'Variáveis para Guardar Informações da Seleção de Funcionários
	Dim dadosSelecaoFuncionario As New Seleciona
	
	Dim locDataBaseSegurancaODBC As VBLibrary.DAODatabase
	''' <summary>
	''' Holds the last TipoMedia query: all rows after ReabreArquivo, or only the selected code's
	''' row after Leitura; Grava and Exclui test its EOF, and Form_Unload closes it.
	''' </summary>
	Dim snpTipoMedia As VBLibrary.DAORecordset
	Dim snpVerba As VBLibrary.DAORecordset
	Dim dynSegurancaVerba As VBLibrary.DAORecordset
	''' <summary>
	''' Holds the message returned by ConsisteIncidenciaVerba or ConsisteVerba; a blank value means
	''' that check passed.
	''' </summary>
	Dim locMsg As String = ""
	''' <summary>
	''' Code of the selected average type; it is set only when the combo's code exists in TipoMedia,
	''' so a lookup with no row leaves the previous value in place for Leitura, Grava and Exclui.
	''' </summary>
	Dim locTipoMedia As Short

	''' <summary>
	''' Each item's text starts with a two-digit code followed by "-", and the handlers below
	''' recover the code from its first two characters.
	''' </summary>
	Public WithEvents cboTipoMedia As SUControls.ISUComboBox
	Public WithEvents mskcdVerba As SUControls.ISUMask
	Public WithEvents chkFixoSeis As SUControls.ISUCheckBox
	Public WithEvents chkDividido As SUControls.ISUCheckBox
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents mskMediaDSR As SUControls.ISUMask

	''' <summary>
	''' Adds one combo item per TipoMedia row as "NN-text", where codes 1 and 2 get fixed labels and
	''' any other code uses dsTipoMedia; for example code 3 with dsTipoMedia "X" becomes "03-X". If
	''' the recordset cannot be created, the combo stays as it was.
	''' </summary>
	Private Sub CarregaTpMedia()
        Dim procuraTipoMedia As VBLibrary.DAORecordset
        glbSQL = "Select * from TipoMedia"	
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, procuraTipoMedia) Then
			Exit Sub
		End If
		
		Do While Not (procuraTipoMedia.EOF)
			If procuraTipoMedia("cdTipoMedia").Value = 1 Then
                ' Format6 with "00" pads the code to two digits, which is what lets Mid(Text, 1,
                ' 2) in the handlers read it back.
                cboTipoMedia.AddItem(VBLibrary.VB6Methods.Format6(procuraTipoMedia("cdTipoMedia").Value, "00", 0, 0) & "-" & "Férias Período Aquisitivo (aberto)", -1)
			ElseIf procuraTipoMedia("cdTipoMedia").Value = 2 Then 
                cboTipoMedia.AddItem(VBLibrary.VB6Methods.Format6(procuraTipoMedia("cdTipoMedia").Value, "00", 0, 0) & "-" & "Férias Período Aquisitivo (fechado)", -1)
			Else
                cboTipoMedia.AddItem(VBLibrary.VB6Methods.Format6(procuraTipoMedia("cdTipoMedia").Value, "00", 0, 0) & "-" & procuraTipoMedia("dsTipoMedia").Value, -1)
			End If 
			procuraTipoMedia.MoveNext()
		Loop 
		
		' Leaves no item selected after loading, so the user must choose a type before anything is
		' read.
		If cboTipoMedia.ListCount > 0 Then
            cboTipoMedia.ListIndex = -1
		End If
		
		procuraTipoMedia.Close()
	End Sub
	
    ''' <summary>
    ''' Looks up the chosen code, then maps it to a proposed verba: "01" to "03" give 1991 to 1993
    ''' and enable both DSR checkboxes, "04" to "08" give 1994 to 1998 and disable them, and
    ''' anything above "08" is rejected. The verba must then have a description, after which Leitura
    ''' loads the stored row.
    ''' </summary>
    Sub cboTipoMedia_Click()

        Dim dyncdTipoMedia As VBLibrary.DAORecordset

        Try
            ' Val of the first two characters turns "03-..." into 3; empty combo text gives 0.
            glbSQL = "Select * from TipoMedia where cdTipoMedia = " & Val(Mid(cboTipoMedia.Text, 1, 2))
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, dyncdTipoMedia) Then Exit Sub

            ' With no matching row, locTipoMedia is not touched and keeps the code of the earlier
            ' selection.
            If Not dyncdTipoMedia.EOF Then
                locTipoMedia = dyncdTipoMedia("cdTipoMedia").Value
            End If
            dyncdTipoMedia.Close()


            If Mid(cboTipoMedia.Text, 1, 2) = "01" Then
                mskcdVerba.Text = "1991"
                chkFixoSeis.Enabled = True
                chkDividido.Enabled = True
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "02" Then
                mskcdVerba.Text = "1992"
                chkFixoSeis.Enabled = True
                chkDividido.Enabled = True
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "03" Then
                mskcdVerba.Text = "1993"
                chkFixoSeis.Enabled = True
                chkDividido.Enabled = True
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "04" Then
                mskcdVerba.Text = "1994"
                chkFixoSeis.Enabled = False
                chkDividido.Enabled = False
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "05" Then
                mskcdVerba.Text = "1995"
                chkFixoSeis.Enabled = False
                chkDividido.Enabled = False
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "06" Then
                mskcdVerba.Text = "1996"
                chkFixoSeis.Enabled = False
                chkDividido.Enabled = False
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "07" Then
                mskcdVerba.Text = "1997"
                chkFixoSeis.Enabled = False
                chkDividido.Enabled = False
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "08" Then
                mskcdVerba.Text = "1998"
                chkFixoSeis.Enabled = False
                chkDividido.Enabled = False
            ElseIf Mid(cboTipoMedia.Text, 1, 2) > "08" Then
                supSMsgBox("Tipo de Média novo Sem Verba.", vbExclamation)
                supVoltaCampo(cboTipoMedia)
                Exit Sub
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "" Then
            End If

            ' A blank description coming back from Procuraverba is treated below as a verba that
            ' is not registered.
            mskcdVerba.Description = Procuraverba(mskcdVerba.Text, "D")

            If Trim(mskcdVerba.Description) = "" Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                supVoltaCampo(cboTipoMedia)
                Exit Sub
            End If

            ' Leitura runs only after the proposed verba passed, and it overwrites that proposal
            ' with the stored verba when the row exists.
            Call Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Clearing on entry keeps the previous type's verba and checkbox values from carrying over to
    ''' the next selection.
    ''' </summary>
    Sub cboTipoMedia_Enter()

        Try
            Call Limpa_form()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub


    ''' <summary>
    ''' Same lookup and mapping as cboTipoMedia_Click, but it first requires supValidaCampo to pass,
    ''' leaves the checkbox enablement unchanged for codes "04" to "08", and rejects empty combo
    ''' text with a required-field message.
    ''' </summary>
    Sub cboTipoMedia_Leave()
        Dim dyncdTipoMedia As VBLibrary.DAORecordset

        Try
            If Not supValidaCampo(cboTipoMedia) Then Exit Sub

            glbSQL = "Select * from TipoMedia where cdTipoMedia = " & Val(Mid(cboTipoMedia.Text, 1, 2))
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, dyncdTipoMedia) Then Exit Sub

            If Not dyncdTipoMedia.EOF Then
                locTipoMedia = dyncdTipoMedia("cdTipoMedia").Value

            End If
            dyncdTipoMedia.Close()

            If Mid(cboTipoMedia.Text, 1, 2) = "01" Then
                mskcdVerba.Text = "1991"
                chkFixoSeis.Enabled = True
                chkDividido.Enabled = True
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "02" Then
                mskcdVerba.Text = "1992"
                chkFixoSeis.Enabled = True
                chkDividido.Enabled = True
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "03" Then
                mskcdVerba.Text = "1993"
                chkFixoSeis.Enabled = True
                chkDividido.Enabled = True
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "04" Then
                mskcdVerba.Text = "1994"
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "05" Then
                mskcdVerba.Text = "1995"
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "06" Then
                mskcdVerba.Text = "1996"
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "07" Then
                mskcdVerba.Text = "1997"
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "08" Then
                mskcdVerba.Text = "1998"
            ElseIf Mid(cboTipoMedia.Text, 1, 2) > "08" Then
                supSMsgBox("Tipo de Média novo Sem Verba.", vbExclamation)
                supVoltaCampo(cboTipoMedia)
                Exit Sub
            ElseIf Mid(cboTipoMedia.Text, 1, 2) = "" Then
            End If

            ' This runs after the mapping, so with empty text the lookup above has already queried
            ' code 0.
            If cboTipoMedia.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(cboTipoMedia)
                Exit Sub
            End If
            mskcdVerba.Description = Procuraverba(mskcdVerba.Text, "D")

            If Trim(mskcdVerba.Description) = "" Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                supVoltaCampo(cboTipoMedia)
                Exit Sub
            End If

            Call Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checking Dividido clears FixoSeis, so at most one of the two is set; Grava maps FixoSeis to
    ''' inTipoDSR 1, Dividido to 2 and neither to 0.
    ''' </summary>
    Sub chkDividido_Click()

        Try
            If chkDividido.Value <> 0 Then
                chkFixoSeis.Value = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Mirror of chkDividido_Click: checking FixoSeis clears Dividido.
    ''' </summary>
    Sub chkFixoSeis_Click()

        Try
            If chkFixoSeis.Value <> 0 Then
                chkDividido.Value = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the "Verba/Valor" lookup, whose selection comes back in glbItemSelect; an empty value
    ''' means nothing was picked and the field is left as it was, while the mouse pointer is reset
    ''' in both cases.
    ''' </summary>
    Sub mskcdVerba_ButtonClick()
        Try
            ConsultaTabela("Verba/Valor", "")

            supVoltaCampo(mskcdVerba)
            If glbItemSelect <> "" Then
                mskcdVerba.Text = glbItemSelect
                mskcdVerba.Description = Procuraverba(mskcdVerba.Text, "D")
                SendKeys("TAB", False)
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletion order: permission, no TipoMediaIncidencia rows for the type, the eSocial check, an
    ''' existing row in snpTipoMedia, user confirmation, authorization, then DELETE, calculation log
    ''' and commit in one transaction. Any runtime error jumps to Erro_Exclui.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        If Not supPermiteExclusao(Form, False, True) Then
            Exit Sub
        End If

        On Error GoTo Erro_Exclui
        'verifica se existe instalação de média cadastrada para este tipo de média, caso exista, não permite a exclusão
        If procuraTipoMediaIncidencia(locTipoMedia) = True Then
            supSMsgBox("Existe Instalação de Média cadastrada para este Tipo de Média.", vbExclamation)
            supVoltaCampo(mskcdVerba)
            Exit Sub
        End If


        'INTEGRACAO ESOCIAL - Inicio
        If eSocial_TemFichaFinanceira_FolhaPagamento() = True Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        'INTEGRACAO ESOCIAL - Fim
        If Not snpTipoMedia.EOF Then

            If supConfirmaExclusao = True Then
                If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                'Inicia transação
                supBeginTrans()


                'Executa a operação SQL
                glbSQL = "DELETE FROM TipoMedia WHERE "
                glbSQL = glbSQL & "cdTipoMedia = " & locTipoMedia

                ' supCreateRecordset executes the DELETE with no recordset output; a False result
                ' is sent to the same error handler as a runtime error.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then GoTo Erro_Exclui

                Call eSocial_LogParametrosCalculo_Grava("Tipo de Media Verba", "EXC TIPOMEDIA - cdTipoMedia: " & locTipoMedia)

                'Confirma operação
                supCommitTrans()

                ' The update log is written only after the commit succeeded.
                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC TIPOMEDIA - cdTipoMedia: " & locTipoMedia)

                'Limpa os controles para uma nova inclusão
                supLimpaForm(Form)
            Else
                supVoltaCampo(mskcdVerba)
            End If
        Else
            supSMsgBox("Registro não existe para exclusão.", vbExclamation)
            supVoltaCampo(mskcdVerba)
        End If
        'Rotinas para tratar as situações de erro


        Exit Sub
Erro_Exclui:

        ' Result 1 re-runs the failing statement with Resume, result 2 clears the form, and any
        ' other result simply leaves the routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select

    End Sub

    ''' <summary>
    ''' Saving order: permission, non-blank verba description, the eSocial check, authorization,
    ''' then an INSERT when snpTipoMedia has no row or an UPDATE keyed by locTipoMedia, followed by
    ''' the update log and commit in one transaction. Any failure jumps to Erro_Grava.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        Dim altera As Short

        If Not supPermiteGravacao(Form, False, True) Then
            Exit Sub
        End If

        On Error GoTo Erro_Grava
        If Trim(mskcdVerba.Description) = "" Then
            supSMsgBox("Verba não cadastrada.", vbExclamation)
            supVoltaCampo(mskcdVerba)
            Exit Sub
        End If

        'INTEGRACAO ESOCIAL - Inicio
        If eSocial_TemFichaFinanceira_FolhaPagamento() = True Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        'INTEGRACAO ESOCIAL - Fim

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'Inicia transação
        supBeginTrans()

        ' The EOF state comes from the last Leitura or ReabreArquivo, so a stale snpTipoMedia
        ' would pick the wrong statement.
        If snpTipoMedia.EOF Then

            glbSQL = "INSERT INTO TipoMedia ("
            glbSQL = glbSQL & "CdTipoMedia, "
            glbSQL = glbSQL & "cdVerbaMedia, "
            glbSQL = glbSQL & "cdVerbaMediaDSR, "
            glbSQL = glbSQL & "inTipoDSR) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & locTipoMedia
            glbSQL = glbSQL & ", " & Val(mskcdVerba.Text)
            ' An empty DSR field is stored as 0 rather than left out of the statement.
            If mskMediaDSR.Text <> "" Then
                glbSQL = glbSQL & ", " & Val(mskMediaDSR.Text)
            Else
                glbSQL = glbSQL & ", " & 0
            End If

            ' Exactly one of these three appends closes the VALUES list, which depends on the
            ' checkboxes being mutually exclusive; for example type 3, verba 1991, no DSR verba
            ' and FixoSeis checked gives VALUES (3, 1991, 0, 1).
            If chkFixoSeis.Value = 1 Then
                glbSQL = glbSQL & ", " & 1 & ")"
            End If
            If chkDividido.Value = 1 Then
                glbSQL = glbSQL & ", " & 2 & ")"
            End If
            If chkDividido.Value = 0 And chkFixoSeis.Value = 0 Then
                glbSQL = glbSQL & ", " & 0 & ")"
            End If
            ' Assigning True to a Short stores -1, which is nonzero, so the log below says "INC";
            ' on the update path it stays 0 and the log says "ALT".
            altera = True

            Call eSocial_LogParametrosCalculo_Grava("Tipo de Media Verba", "INC TIPOMEDIA - cdTipoMedia: " & locTipoMedia)

        Else

            glbSQL = "UPDATE TipoMedia SET "
            ' CdTipoMedia is set to the same value used in the WHERE clause, so the key never
            ' changes.
            glbSQL = glbSQL & "CdTipoMedia = " & locTipoMedia
            glbSQL = glbSQL & ", cdVerbaMedia = " & Val(mskcdVerba.Text)
            If mskMediaDSR.Text = "" Then
                glbSQL = glbSQL & ", cdVerbaMediaDSR = 0"
            Else
                glbSQL = glbSQL & ", cdVerbaMediaDSR = " & Val(mskMediaDSR.Text)
            End If

            If chkFixoSeis.Value = 1 Then
                glbSQL = glbSQL & ", inTipoDSR = 1"
            End If
            If chkDividido.Value = 1 Then
                glbSQL = glbSQL & ", inTipoDSR = 2"
            End If
            If chkDividido.Value = 0 And chkFixoSeis.Value = 0 Then
                glbSQL = glbSQL & ", inTipoDSR = 0"
            End If

            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "cdTipoMedia = " & locTipoMedia

            Call eSocial_LogParametrosCalculo_Grava("Tipo de Media Verba", "ALT TIPOMEDIA - cdTipoMedia: " & locTipoMedia)

        End If

        'Cria recordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then GoTo Erro_Grava

        'Log de atualizações efetuadas
        If Not supLogAtualizacao(sbbButtonBar.Menu, If(altera, "INC", "ALT") & " TIPOMEDIA - cdTipoMedia: " & locTipoMedia) Then GoTo Erro_Grava

        'Confirma a transação anterior
        supCommitTrans()

        'Limpa os campos
        supLimpaForm(Form)
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        'Saída da rotina
        Exit Sub

        'Rotinas para tratar as situações de erro
Erro_Grava:

        ' Same outcomes as in Exclui, with the mouse pointer also restored when result 2 clears
        ' the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    'Imprime ou mostra o relatório de 'Tipo de Média'
    Sub sbbButtonBar_Imprime()
        ' Prints every TipoMedia row ordered by code, with columns 2 and 4 as blank spacers; an
        ' empty table only shows a message, and the loop stops early when glbRelatorioCancelado is
        ' set.
        Dim dyncdTipoMedia As VBLibrary.DAORecordset

        Try
            'Monta a instrução SQL
            glbSQL = "Select * from TipoMedia order by cdTipoMedia"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, dyncdTipoMedia) Then Exit Sub

            If dyncdTipoMedia.EOF Then
                supSMsgBox("Tabela Vazia.", vbExclamation)
            Else
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass


                'Inicializa o relatório
                If supInicializaRelatorio(95, "<@" & glbNomeEmpresa & "@><@" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                    Do While Not dyncdTipoMedia.EOF
                        If glbRelatorioCancelado Then Exit Do

                        'Imprime a linha informada
                        glbColunas(1).dsTexto = dyncdTipoMedia("cdTipoMedia").Value
                        glbColunas(2).dsTexto = " "
                        glbColunas(3).dsTexto = dyncdTipoMedia("dsTipoMedia").Value
                        glbColunas(4).dsTexto = " "
                        ' For cdVerbaMedia 1991 this column reads "1991 - " followed by the
                        ' description that Procuraverba returns.
                        glbColunas(5).dsTexto = VBLibrary.VB6Methods.Format6(dyncdTipoMedia("cdVerbaMedia").Value, "0000", 0, 0) & " - " & Procuraverba(dyncdTipoMedia("cdVerbaMedia").Value, "D")
                        supMontaImprimeLinhaDetalhe()

                        'Move para o próximo registro
                        dyncdTipoMedia.MoveNext()
                    Loop

                    ' The report is finalized only when supInicializaRelatorio succeeded.
                    supFinalizaRelatorio(Nothing)
                End If
            End If

            dyncdTipoMedia.Close()

            'Mostra que a impressão foi terminada com sucesso!
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            'Rotinas para tratar as situações de erro
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Grava and Exclui stay disabled until a later Leitura turns them back on; focus returns to
    ''' the combo.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Call Limpa_form()
            supVoltaCampo(cboTipoMedia)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Returns True only when the verba exists, its tpCategoria is "F" and it has no rows in
    ''' VerbaIncidencia; any failed query or missing verba leaves the result False. The second query
    ''' reuses dynVerba, which is closed only once at the end.
    ''' </summary>
    Private Function ConsisteFormadora(ByVal parVerba As Object) As Short

        Dim dynVerba As VBLibrary.DAORecordset

        ConsisteFormadora = False

        glbSQL = "SELECT tpCategoria FROM Verba "
        glbSQL = glbSQL & " WHERE cdVerba = " & Val(parVerba)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, dynVerba) Then Exit Function

        If Not dynVerba.EOF Then
            If dynVerba("TpCategoria").Value = "F" Then
                glbSQL = "SELECT cdVerba FROM VerbaIncidencia "
                glbSQL = glbSQL & " WHERE cdVerba = " & Val(parVerba)

                ' verbaincidencia se for null, retorna -1 senão é falso
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, dynVerba) = True AndAlso dynVerba.EOF Then
                    ConsisteFormadora = True
                End If
            End If
        End If
        dynVerba.Close()

    End Function

    ''' <summary>
    ''' Runs four checks in order and returns the message of the first hit, or "" when the verba is
    ''' free: IncidenciaCalculo, VerbaIncidencia, another TipoMedia using it as cdVerbaMedia, and
    ''' InstalacaoCalendario in any of four verba columns. For example, verba 1991 already linked to
    ''' type 2 while editing type 3 returns the "outro Tipo de Média" message.
    ''' </summary>
    Private Function ConsisteIncidenciaVerba(ByVal PIncidencia, ByVal PVerba) As String

        Dim dyncdVerba As VBLibrary.DAORecordset

        ConsisteIncidenciaVerba = ""

        glbSQL = "SELECT cdVerba from IncidenciaCalculo where cdVerba = " & Val(PVerba)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, dyncdVerba) Then Exit Function
        If Not dyncdVerba.EOF Then
            ConsisteIncidenciaVerba = "Esta Verba já está cadastrada para uma Incidência de Cálculo"
        Else
            glbSQL = "SELECT cdVerba from VerbaIncidencia where cdVerba = " & Val(PVerba)
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, dyncdVerba) = True Then
                If Not dyncdVerba.EOF Then
                    ConsisteIncidenciaVerba = "Esta Verba já incide para outra Verba"
                Else
                    ' Excluding PIncidencia means re-saving a type with its own current verba
                    ' passes this check.
                    glbSQL = "SELECT cdTipoMedia from TipoMedia where cdTipoMedia <> " & PIncidencia & " and cdVerbaMedia = " & Val(PVerba)
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, dyncdVerba) = True Then
                        If Not dyncdVerba.EOF Then
                            ConsisteIncidenciaVerba = "Esta Verba já está cadastrada para outro Tipo de Média"
                        Else
                            glbSQL = "SELECT * from InstalacaoCalendario where cdVerbaHorasDia = " & Val(PVerba) & " or cdVerbaHorasExced = " & Val(PVerba) & " or cdVerbaHorasNot = " & Val(PVerba) & " or cdVerbaHorasNotExced = " & Val(PVerba)
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, dyncdVerba) = True AndAlso Not dyncdVerba.EOF Then
                                ConsisteIncidenciaVerba = "Esta Verba já incide para Instalação de Calendário"
                            End If

                        End If
                    End If
                End If
            End If
        End If
        dyncdVerba.Close()

    End Function

    ''' <summary>
    ''' True when the verba's tpReferencia equals parReferencia (mskCdVerba_Leave passes "V"); a
    ''' missing verba or a failed query returns False.
    ''' </summary>
    Private Function ConsisteReferencia(ByVal parVerba As Object, ByVal parReferencia As Object) As Short
        ConsisteReferencia = False

        glbSQL = "SELECT tpReferencia FROM Verba "
        glbSQL = glbSQL & " WHERE cdVerba = " & Val(parVerba)
        Dim dynVerbaReferencia As VBLibrary.DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, dynVerbaReferencia) Then Exit Function

        If Not dynVerbaReferencia.EOF Then
            If dynVerbaReferencia("TpReferencia").Value = parReferencia Then
                ConsisteReferencia = True
            End If
        End If
        dynVerbaReferencia.Close()

    End Function




    ''' <summary>
    ''' Returns a message when the verba already has a cdFormula that is nonzero and below 9000; 0
    ''' or a value of 9000 and above passes.
    ''' </summary>
    Private Function ConsisteVerba(ByVal PVerba As Object) As Object

        ConsisteVerba = ""

        glbSQL = "SELECT cdFormula from Verba where cdFormula <> 0 and cdFormula < 9000 and cdVerba = " & Val(PVerba)

        Dim dyncdVerba As VBLibrary.DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, dyncdVerba) Then Exit Function
        If Not dyncdVerba.EOF Then
            ConsisteVerba = "Esta Verba já está vinculada a uma fórmula"
        End If
        dyncdVerba.Close()

    End Function

    ''' <summary>
    ''' When SegurancaVerbaCreate returns nonzero, or Verifica_Seguranca_Calculo returns any text,
    ''' the title gets "(Consulta)", Exclui is disabled and, on desktop, the combo is recolored.
    ''' Then the form is cleared, the combo is filled, snpTipoMedia is opened on all rows and the
    ''' eSocial rules may disable more buttons.
    ''' </summary>
    Sub Form_Load()

        Try
            Call ajustaPropriedadesPadrao(Form)

            If SegurancaVerbaCreate() = 0 Then
                If Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" Then
                    Form.Text = "Tipo de Média - Verba(Consulta)"
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                    If supAmbienteDesktop() Then
                        CObj(cboTipoMedia).ForeColor = System.Drawing.Color.Blue
                        CObj(cboTipoMedia).BackColor = VBLibrary.VB6Support.FromOleColor6(&H80FFFF)
                    End If
                    supSMsgBox("Existe um Processo de Cálculo em andamento ou interrompido.", vbExclamation)
                Else
                    Form.Text = "Tipo de Média - Verba"
                End If
            Else
                Form.Text = "Tipo de Média - Verba(Consulta)"
                sbbButtonBar.Buttons("Exclui").Enabled = False

                If supAmbienteDesktop() Then
                    CObj(cboTipoMedia).ForeColor = System.Drawing.Color.Blue
                    CObj(cboTipoMedia).BackColor = VBLibrary.VB6Support.FromOleColor6(&H80FFFF)
                End If
            End If

            ' The hourglass covers the combo load and the reopening of snpTipoMedia, and it is
            ' reset at the end of the block.
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            'Limpa o Form
            Call Limpa_form()

            'Carrega o tipo de Media se existir
            Call CarregaTpMedia()

            'Reabre o arquivo para recarregamento da base
            Call ReabreArquivo()
            'INTEGRACAO ESOCIAL - Inicio
            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
            'INTEGRACAO ESOCIAL - Fim
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' On Error Resume Next lets unload continue even if closing snpTipoMedia fails.
    ''' SegurancaVerbaDrop runs only when the title lacks "(Consulta)", so the title that Form_Load
    ''' set decides the cleanup.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        snpTipoMedia.Close()

        If InStr(Form.Text, "(Consulta)") = 0 Then
            SegurancaVerbaDrop()
        End If

    End Sub
    ''' <summary>
    ''' Reopens snpTipoMedia for locTipoMedia; with no row it shows a message and sends focus back
    ''' to the combo. Otherwise it enables Grava and Exclui by permission and fills the verba fields
    ''' and checkboxes from the row.
    ''' </summary>
    Private Sub Leitura()

        'Monta a instrução SQL
        glbSQL = "Select * from TipoMedia where cdTipoMedia = " & locTipoMedia

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpTipoMedia) Then
            Exit Sub
        End If

        If snpTipoMedia.EOF Then
            supSMsgBox("Tipo de Média não cadastrado" & Chr(13) & "Obs: Os códigos dos tipos de média são fixos de 1 a 5.", vbExclamation)
            supVoltaCampo(cboTipoMedia)
            Exit Sub
        Else

            ' This compares the whole title text, so only the exact title "Tipo de Média
            ' (Consulta)" takes this branch.
            If Form.Text = "Tipo de Média (Consulta)" Then
                sbbButtonBar.Buttons("Exclui").Enabled = False
            Else
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            End If
            If Not snpTipoMedia.EOF Then
                mskcdVerba.Text = snpTipoMedia("cdVerbaMedia").Value
                mskcdVerba.Description = Procuraverba(mskcdVerba.Text, "D")
                mskMediaDSR.Text = snpTipoMedia("cdverbaMediaDSR").Value
                mskMediaDSR.Description = Procuraverba(mskMediaDSR.Text, "D")

                ' inTipoDSR 1 checks FixoSeis, 2 checks Dividido, and any other value leaves both
                ' clear; for example 2 gives FixoSeis 0 and Dividido 1.
                If snpTipoMedia("inTipoDSR").Value = 1 Then
                    chkFixoSeis.Value = 1
                Else
                    chkFixoSeis.Value = 0
                End If

                If snpTipoMedia("inTipoDSR").Value = 2 Then
                    chkDividido.Value = 1
                Else
                    chkDividido.Value = 0
                End If

                If Form.Text = "Tipo de Média (Consulta)" Then
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                Else
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                End If

            End If

            ' Whatever the checks above decided, Exclui ends disabled at this point, and the
            ' eSocial call may disable further buttons.
            sbbButtonBar.Buttons("Exclui").Enabled = False
            'INTEGRACAO ESOCIAL - Inicio
            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
            'INTEGRACAO ESOCIAL - Fim

        End If

    End Sub

    ''' <summary>
    ''' Brings the form back to its state before a selection: DSR field and checkboxes disabled and
    ''' unchecked. Click and Leave on the combo re-enable the checkboxes only for codes "01" to
    ''' "03".
    ''' </summary>
    Private Sub Limpa_form()
        Try
            cboTipoMedia.ListIndex = -1
            mskcdVerba.Clear()
            mskcdVerba.Description = ""
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskMediaDSR.Clear()
            mskMediaDSR.Enabled = False
            chkFixoSeis.Enabled = False
            chkFixoSeis.Value = 0
            chkDividido.Enabled = False
            chkDividido.Value = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Skipped when focus is moving to the combo, so going back to change the type isn't blocked by
    ''' verba checks. Otherwise the verba must exist, be formadora without incidences, have
    ''' reference "V", not be linked elsewhere and not have a formula below 9000; the first failure
    ''' shows its message and returns focus.
    ''' </summary>
    Sub mskCdVerba_Leave()

        Try
            If Form.ActiveControl6 Is cboTipoMedia Then Exit Sub

            If supValidaCampo(mskcdVerba) = False Then
                Exit Sub
            End If

            mskcdVerba.Description = Procuraverba(mskcdVerba.Text, "D")

            If Trim(mskcdVerba.Description) = "" Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            If ConsisteFormadora(mskcdVerba.Text) <> True Then
                supSMsgBox("Verba não é formadora ou possui incidências.", vbExclamation)
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            If ConsisteReferencia(mskcdVerba.Text, "V") <> True Then
                supSMsgBox("A referência da verba informada não é Valor.", vbExclamation)
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            'Verifica se verba já foi associada
            locMsg = ConsisteIncidenciaVerba(locTipoMedia, mskcdVerba.Text)
            If Trim(locMsg) <> "" Then
                supSMsgBox(locMsg, vbExclamation)
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            locMsg = ConsisteVerba(mskcdVerba.Text)
            If Trim(locMsg) <> "" Then
                supSMsgBox(locMsg, vbExclamation)
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' True when any TipoMediaIncidencia row uses this type code; a failed query returns False,
    ''' which lets Exclui go on.
    ''' </summary>
    Private Function procuraTipoMediaIncidencia(ByVal PTipoMedia) As Short
        Dim dyncdTipoMedia As VBLibrary.DAORecordset
        'verifica se existe instalação de média cadastrada para este tipo de média, caso exista, não permite a exclusão
        procuraTipoMediaIncidencia = False

        glbSQL = "SELECT cdTipoMedia from TipoMediaIncidencia where cdTipoMedia = " & PTipoMedia

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, dyncdTipoMedia) Then Exit Function

        If Not dyncdTipoMedia.EOF Then
            procuraTipoMediaIncidencia = True
        End If
        dyncdTipoMedia.Close()
    End Function

    ''' <summary>
    ''' Opens snpTipoMedia over all rows; a failure is ignored and the field keeps whatever it held
    ''' before.
    ''' </summary>
    Private Sub ReabreArquivo()


        'Monta a instrução SQL
        glbSQL = "Select * from TipoMedia"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpTipoMedia) Then

        End If

    End Sub
    '*********************************************************************************************************************************
    '*SubRotina para Vincular Formulas Automaticamente
    '*********************************************************************************************************************************
    Private Sub VinculaFormulaMedia(ByVal PVerba As Object,
                                    ByVal PMedia As Object,
                                    ByVal pDescricao As Object)
        ' If the verba's cdFormula is below 9000 (including 0), it takes max(cdFormula) + 1 from
        ' Formula, read from glbSnapShot, and writes it to Verba; otherwise it reuses the existing
        ' code. It then builds a composition text from the type's TipoMediaIncidencia verbas,
        ' inserts or updates the Formula row, and rebuilds its BaseFormula rows with one step per
        ' incidence verba.
        Dim SegFormula As VBLibrary.DAORecordset
        Dim SegMedia As VBLibrary.DAORecordset

        Dim cdFormula As Short
        Dim ContaEtapas As Short
        Dim composicaoFormula As Object = Nothing

        'Verifica e monta o cdFormula
        glbSQL = "SELECT * from Verba where cdVerba = " & Val(PVerba)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, SegMedia) Then Exit Sub
        If Not SegMedia.EOF Then
            If SegMedia("cdFormula").Value = 0 Or SegMedia("cdFormula").Value < 9000 Then
                glbSQL = "Select max(cdFormula) as MaiorFormula from Formula"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    ' For example, a largest formula of 9004 gives 9005; cdFormula is a Short, so
                    ' the value must stay within its range. An empty Formula table falls back to
                    ' the verba code itself.
                    cdFormula = glbSnapShot("MaiorFormula").Value + 1
                Else
                    cdFormula = PVerba
                End If
                glbSnapShot.Close()
            Else
                cdFormula = SegMedia("cdFormula").Value
                SegMedia.Close()
                ' The jump skips the Verba update because the verba already points to a formula of
                ' 9000 or above.
                GoTo Seg_Formula
            End If

            SegMedia.Close()

            'Atualiza a formula da verba
            glbSQL = "UPDATE Verba SET "
            glbSQL = glbSQL & "cdFormula = " & cdFormula
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "CdVerba = " & Val(PVerba)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
                SegFormula.Close()
                SegMedia.Close()
                Exit Sub
            End If
Seg_Formula:
            glbSQL = "SELECT cdVerba from TipoMediaIncidencia where cdTipoMedia = " & Val(PMedia)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, SegMedia) Then
                SegFormula.Close()
                SegMedia.Close()
                Exit Sub
            End If

            'Monta a formula da composição da média
            composicaoFormula = "& "
            Do While Not SegMedia.EOF
                composicaoFormula = composicaoFormula & "+ VM" & VBLibrary.VB6Methods.Format6(SegMedia("cdverba").Value, "0000", 0, 0) & "00" & " "
                SegMedia.MoveNext()
            Loop
            composicaoFormula = Trim(composicaoFormula) & " # "


            'Verifica e monta o cdFormula de Master

            glbSQL = "SELECT * from Formula where cdFormula = " & cdFormula
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, SegFormula) Then
                SegMedia.Close()
                Exit Sub
            End If

            If SegFormula.EOF Then
                'Cria Nova formula
                glbSQL = "INSERT INTO Formula ("
                glbSQL = glbSQL & "cdFormula, "
                glbSQL = glbSQL & "DsFormula, "
                glbSQL = glbSQL & "nrEtapaBaseCalculo, "
                glbSQL = glbSQL & "dsComposicaoFormula) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & cdFormula
                ' supDuplicaAspas doubles the quotes inside the text, because the value is wrapped
                ' in double quotes in the statement.
                glbSQL = glbSQL & ", """ & supDuplicaAspas(pDescricao) & """"
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", """ & supDuplicaAspas(composicaoFormula) & """"
                glbSQL = glbSQL & ")"
            Else
                'Atualiza Formula
                glbSQL = "UPDATE Formula SET "
                glbSQL = glbSQL & "cdFormula = " & cdFormula
                glbSQL = glbSQL & ", DsFormula = """ & supDuplicaAspas(pDescricao) & """"
                glbSQL = glbSQL & ", nrEtapaBaseCalculo = " & 0
                glbSQL = glbSQL & ", dsComposicaoFormula = """ & supDuplicaAspas(composicaoFormula) & """"
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "CdFormula = " & cdFormula
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
                SegFormula.Close()
                SegMedia.Close()
                Exit Sub
            End If

            ' Deleting all steps first means the BaseFormula rows always match the current
            ' incidence list, with none left over from earlier runs.
            glbSQL = "Delete * from BaseFormula where cdFormula = " & cdFormula
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
                SegFormula.Close()
                SegMedia.Close()
                Exit Sub
            End If

            glbSQL = "SELECT cdVerba from TipoMediaIncidencia where cdTipoMedia = " & Val(PMedia)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, SegMedia) Then
                SegFormula.Close()
                SegMedia.Close()
                Exit Sub
            End If
            ' ContaEtapas numbers the inserted steps 1, 2, 3 and so on in SqBaseFormula, following
            ' the order in which the recordset returns the incidence verbas.
            ContaEtapas = 0
            Do While Not SegMedia.EOF

                ContaEtapas = ContaEtapas + 1

                'Inclui Base da Formula
                glbSQL = "INSERT INTO BaseFormula ("
                glbSQL = glbSQL & "cdFormula, "
                glbSQL = glbSQL & "CdEtapa, "
                glbSQL = glbSQL & "TpEtapa, "
                glbSQL = glbSQL & "SqBaseFormula, "
                glbSQL = glbSQL & "tpLancamento, "
                glbSQL = glbSQL & "cdConteudo, "
                glbSQL = glbSQL & "TpOperacao, "
                glbSQL = glbSQL & "InMesReferencia) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & cdFormula
                glbSQL = glbSQL & ", " & 1
                glbSQL = glbSQL & ", " & 1 '' = 'E' ETAPA
                glbSQL = glbSQL & ", " & ContaEtapas
                glbSQL = glbSQL & ", """ & supDuplicaAspas("VM") & """"
                ' Each step points to one incidence verba, with tpLancamento "VM" and operation
                ' "+", matching the "+ VM" terms in the composition text.
                glbSQL = glbSQL & ", " & SegMedia("cdverba").Value
                glbSQL = glbSQL & ", """ & supDuplicaAspas("+") & """"
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
                    SegFormula.Close()
                    SegMedia.Close()
                    Exit Sub
                End If

                SegMedia.MoveNext()
            Loop
            SegMedia.Close()
            SegFormula.Close()
        Else
            SegMedia.Close()
            supSMsgBox("Verba do Tipo de Média não Cadastrada.", vbExclamation)
        End If
    End Sub

    ''' <summary>
    ''' The form is passed on to SUControlador, which keeps it for the Form references used
    ''' throughout.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
