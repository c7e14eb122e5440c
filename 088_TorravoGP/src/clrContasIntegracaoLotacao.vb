' Maintains, for each payroll item (verba), the accounting field values stored in a table named
' Variavel plus the integration type code, keyed by accounting location, classification,
' debit/credit nature and indicator sequence. The user picks the integration type, location,
' classification and optional sequence. Leaving the nature combo runs MoveParametrosBoletimForm,
' which reads the field definitions into TabLotacao and builds the grid columns, then
' MoveValoresForm, which reads the verbas into TabNivel/TabDescNivel and the saved values into
' TabColunas. The virtual grid reads those arrays through tgrContas_Fetch and writes them back
' through tgrContas_CellValidate. Grava deletes and reinserts the rows for the current key in one
' transaction, Exclui deletes them, and Imprime prints a control-break report. Lookups share the
' glb* globals with supConsultaTabela and read the chosen code back from glbItemSelect.
#Region "Imports"

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Imports SUControls

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN.MousePointerConstants

#End Region

''' <summary>
''' Controller for frmContasIntegracaoLotacao; the form forwards its control events to the public
''' Subs below, and the base SUControlador receives the form in the constructor.
''' </summary>
Public Class clrContasIntegracaoLotacao : Inherits SULibrary.SUControlador
#Region "Variaveis Locais"
	Dim TabCabecalho()        As String

	''' <summary>
	''' Field-definition rows for the current integration type; opened and closed inside
	''' MoveParametrosBoletimForm.
	''' </summary>
	Dim snpVariavelCampo      As DAORecordset
	''' <summary>
	''' Verbas offered for integration; opened and closed inside MoveValoresForm.
	''' </summary>
	Dim snpVerba              As DAORecordset
	''' <summary>
	''' Class-level row index shared by Grava, MoveParametrosBoletimForm and MoveValoresForm; in
	''' MoveValoresForm its value after the search loop is the matched verba row. Imprime declares
	''' its own local LocX, which hides this one.
	''' </summary>
	Dim LocX                  As Int16

	''' <summary>
	''' One entry per complete VariavelCampo row, starting at index 1 (index 0 stays empty from
	''' ReDim TabLotacao(0)); entry k is shown in grid column k + 2.
	''' </summary>
	Dim TabLotacao()      As glbVariavel

	''' <summary>
	''' Cell values as strings, indexed (verba row, field); the extra last column UBound(TabLotacao)
	''' + 1 holds the inDeduzirRetificacaoD flag.
	''' </summary>
	Dim TabColunas(,)   As String
	''' <summary>
	''' Verba codes starting at index 1, so an index is also the grid row number; TabDescNivel holds
	''' the matching descriptions at the same indexes.
	''' </summary>
	Dim TabNivel()            As String
	Dim TabDescNivel()        As String

	''' <summary>
	''' Saved rows for the current key, read in MoveValoresForm.
	''' </summary>
	Dim snpVariavel           As DAORecordset

    Dim locmascaraN               As String = ""

    ''' <summary>
    ''' Set to "0" in mskcdtipointegracao_Leave when the integration type has no levels.
    ''' </summary>
    Dim LoccdLotacaoAux As String = ""
    ''' <summary>
    ''' cdIndicadorContabil of the chosen integration type, set in mskcdtipointegracao_Leave; it
    ''' filters IndicadorFuncionalSequencia in the sequence lookup, the sequence validation and the
    ''' report. When it is not positive, the sequence field is hidden.
    ''' </summary>
    Dim LocCdIndicador As Int16

	''' <summary>
	''' Definition of one editable field, copied from a VariavelCampo row, plus the display state
	''' that the grid handlers read.
	''' </summary>
	Friend Structure glbVariavel
        Dim cdVariavelTipo As Int16                 'Codigo do Tipo de Variavel
		Dim nrCampoVariavel              As Int16   'Numero do CampoVariavel
		Dim nrSequenciaVariavel          As Int16   'Numero da Sequencia   Variavel
		Dim idFixoVariavel               As String  'Identificador se o campo existe fixo ou varia entre ficha
		Dim cdCampoFixo                  As Int16   'Armazena o codigo do campo fixo
		Dim dsLabelTela                  As String  'Descrição do campo na tela de entrada de dados
		Dim dsLabelRelatorio             As String  'Descrição do campo no relatorio
		Dim tpCampo                      As String  'Tipo de campo A=Alfa,N=Numerico,D=Data
		''' <summary>
		''' Total width; for numeric fields the editor format in tgrContas_CellChange uses
		''' vlTamanhoCampo - (vlDecimaisCampo + 1) integer digits.
		''' </summary>
		Dim vlTamanhoCampo               As Int16
        Dim vlDecimaisCampo As Int16
		Dim idObrigatorio                As String  'Identificador se o campo é ou não obrigatório
		Dim idConsistencia               As String  'indicador de consistencia tabela do campocampo
		Dim idLog                        As String
		Dim vlMinimo                     As Double  'Valor Minimo de Preenchimento
		Dim vlMaximo                     As Double  'Valor Maximo de Preenchimento
        Dim nrCampoAmarrado As Int16

		''' <summary>
		''' A stored nrFicha of 0 is kept as 1. nrPosFicha starts at 0 and becomes the linked
		''' cdIndicadorContabil when one exists. A non-zero nrPosFicha switches lookup and
		''' validation to IndicadorFuncionalSequencia.
		''' </summary>
		Dim nrFicha                      As Int16,
			nrPosFicha                   As Int16


		''' <summary>
		''' A null rodapé message is stored as a single space.
		''' </summary>
		Dim dsMsgRodape                  As String
		''' <summary>
		''' Expected in "Tabela.Coluna" form; every SQL and recordset access uses only the text
		''' after the first ".", which is the column name in the Variavel table.
		''' </summary>
		Dim dsIdentificacaoCampo         As String
		Dim dsIdentificacaoCampoCP       As String

        ''' <summary>
        ''' Initial content: "" for non-numeric fields; for numeric fields 0, or with 2 decimals the
        ''' text "0,00".
        ''' </summary>
        Dim dsConteudoAtual As Object
		Dim dsConteudoAnterior           As Object
	End Structure

#End Region

#Region "Controles"

    ''' <summary>
    ''' Items are added in Form_Load: index 0 blank, 1 Débito, 2 Crédito. The index selects the
    ''' inDebito/inCredito filter and values in every query.
    ''' </summary>
    Public WithEvents cboNaturezaConta As SUControls.ISUComboBox
    Public WithEvents label16 As SUControls.ISULabel
    ''' <summary>
    ''' Shown only when the integration type has a positive cdIndicadorContabil.
    ''' </summary>
    Public WithEvents msknrSequenciaIndicador As SUControls.ISUMask
    Public WithEvents txtcdLotacao As SUControls.ISUMask
    Public WithEvents cmdConsultaLotacao As SUControls.ISUCommandButton
    Public WithEvents mskcdtipointegracao As SUControls.ISUMask
    Public WithEvents txtcdTipo As SUControls.ISUMask
    Public WithEvents cmdConsultaTipo As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents label11 As SUControls.ISULabel
    Public WithEvents label10 As SUControls.ISULabel
    ''' <summary>
    ''' Virtual grid with these columns: 1 is the verba code, 2 its description, 3 onward are the
    ''' fields, and an optional final column holds the deduction flag. Cell text comes from
    ''' tgrContas_Fetch.
    ''' </summary>
    Public WithEvents tgrContas As SUControls.ISUGrid

#End Region


#Region "Métodos Automáticos"

    ''' <summary>
    ''' Leaving the nature combo is the step that builds and fills the grid for the key entered
    ''' above it.
    ''' </summary>
    Sub cboNaturezaConta_Leave()

        Try


            If Not supValidaCampo(cboNaturezaConta) Then Exit Sub

            ' A blank nature only warns; loading continues and selects rows with both inDebito and
            ' inCredito equal to 0.
            If cboNaturezaConta.ListIndex = 0 Then supSMsgBox("Atenção, Natureza da Conta não informada.", vbExclamation)

            Screen6.MousePointer = vbHourglass
            ' Must run before MoveValoresForm, because MoveValoresForm sizes TabColunas and looks
            ' up columns from TabLotacao.
            Call MoveParametrosBoletimForm()


            Call MoveValoresForm()
            Screen6.MousePointer = vbDefault

            ' Locks the nature so the grid is not rebuilt on every focus change;
            ' sbbButtonBar_Limpa enables it again.
            cboNaturezaConta.Enabled = False
            label16.Enabled = False

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub


    ''' <summary>
    ''' Lookup pattern used throughout: set the glb* title, table, columns, return field, SQL and
    ''' connection, call supConsultaTabela, then read the chosen code from glbItemSelect.
    ''' </summary>
    Sub msknrSequenciaIndicador_ButtonClick()

        Try


            ' Access consults by database name, while other platforms use the ODBC connect string;
            ' only one of the two is set.
            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Sequência Indicador Funcional"
            glbNomeTabela = "IndicadorFuncionalSequencia"
            glbCampo = "[nrSequencia] [dsSequencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "nrSequencia"

            glbSQL = " SELECT * FROM IndicadorFuncionalSequencia "
            ' Only the sequences of the indicator loaded from the integration type are listed.
            glbSQL = glbSQL & " WHERE cdIndicador =" & LocCdIndicador
            glbSQL = glbSQL & " ORDER BY dsSequencia"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                msknrSequenciaIndicador.Text = glbItemSelect
                msknrSequenciaIndicador.Description = BuscaSequenciaIndicador(LocCdIndicador, msknrSequenciaIndicador.Text)
                ' Clears the selection so a later handler does not pick up the same value.
                glbItemSelect = Null6
                supVoltaCampo(txtcdLotacao)
            Else
                supVoltaCampo(msknrSequenciaIndicador)
            End If

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Lists every accounting location of the integration type's organogram, joined to its lotação.
    ''' </summary>
    Sub cmdConsultaLotacao_Click()

        Try


            ' Exits unless this button itself holds focus.
            If Not Me.Form.ActiveControl6 Is cmdConsultaLotacao Then Exit Sub

            glbTituloConsulta = "Local Contábil"
            glbNomeTabela = "LocalContabil"
            glbCampo = "[cdLocalContabil] [dsLocalContabil] [cdLotacao] [nmLotacao]"
            glbNomeColunas = "[Código] [Descrição] [Lotação] [Descrição]"
            glbTamanhoColunas = "8 20 30 30"
            glbRetorno = "cdLocalContabil"

            glbSQL = " SELECT LocalContabil.*,cdLotacao,nmLotacao FROM Lotacao,LocalContabil"
            ' The organogram comes from TipoIntegracao.cdOrganogramaContabil; if the lookup
            ' returns nothing, Val gives 0.
            glbSQL = glbSQL & " WHERE cdOrganograma           = " & Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdOrganogramaContabil", ""))
            glbSQL = glbSQL & "   AND Lotacao.cdLocalContabil = LocalContabil.cdLocalContabil"
            glbSQL = glbSQL & " ORDER BY LocalContabil.cdLocalContabil"
            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' On a choice, focus moves on to the classification field; otherwise it returns to
                ' the location field.
                txtcdLotacao.Text = glbItemSelect
                txtcdLotacao.Description = BuscaDescricao("LocalContabil", txtcdLotacao.Text, "cdLocalContabil", "dsLocalContabil", "")
                glbItemSelect = Null6
                supVoltaCampo(txtcdTipo)
            Else
                supVoltaCampo(txtcdLotacao)
            End If

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Unlike cmdConsultaLotacao_Click, this lists only locations that already have rows in the
    ''' Variavel table of the current integration type. It returns cdLocalContabil through the
    ''' Codigo alias used in the column list and ORDER BY.
    ''' </summary>
    Sub txtcdLotacao_ButtonClick()

        Try


            ' Lets pending UI messages run before and after the modal lookup.
            DoEvents6()

            glbTituloConsulta = "Local Contábil"
            glbNomeTabela = "LocalContabil"
            glbCampo = "[Codigo] [dsLocalContabil] [cdLotacao] [nmLotacao]"
            glbNomeColunas = "[Código] [Descrição] [Lotação] [Descrição]"
            glbTamanhoColunas = "8 20 30 30"
            glbRetorno = "cdLocalContabil"

            glbSQL = " SELECT LocalContabil.*, LocalContabil.cdLocalContabil AS Codigo, cdLotacao,nmLotacao FROM Lotacao,LocalContabil"
            glbSQL = glbSQL & " WHERE cdOrganograma           = " & Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdOrganogramaContabil", ""))
            glbSQL = glbSQL & "   AND Lotacao.cdLocalContabil = LocalContabil.cdLocalContabil"
            glbSQL = glbSQL & "   AND EXISTS ("
            glbSQL = glbSQL & "                 SELECT cdLocalContabil FROM " & NomeTabelaVariavel()
            glbSQL = glbSQL & "                  WHERE " & NomeTabelaVariavel() & ".cdLocalContabil = LocalContabil.cdLocalContabil "
            glbSQL = glbSQL & "              ) "
            glbSQL = glbSQL & " ORDER BY Codigo"

            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            DoEvents6()

            If glbItemSelect <> "" Then
                txtcdLotacao.Text = glbItemSelect
                txtcdLotacao.Description = BuscaDescricao("LocalContabil", txtcdLotacao.Text, "cdLocalContabil", "dsLocalContabil", "")
                glbItemSelect = Null6
                supVoltaCampo(txtcdTipo)
            Else
                supVoltaCampo(txtcdLotacao)
            End If

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Lists every classification of the integration type. After a choice, focus goes to the nature
    ''' combo, whose Leave loads the grid.
    ''' </summary>
    Sub cmdConsultaTipo_Click()

        Try


            Screen6.MousePointer = vbHourglass

            glbTituloConsulta = "Sequência da Conta"
            glbNomeTabela = "TipoClassificacaoContabil"
            glbCampo = "[cdTipoClassificacao] [dsTipoClassificacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "10 30"
            glbRetorno = "cdTipoClassificacao"

            glbSQL = " SELECT * FROM TipoClassificacaoContabil "
            glbSQL = glbSQL & " WHERE cdTipoIntegracao =" & Val(mskcdtipointegracao.Text)
            glbSQL = glbSQL & " ORDER BY dsTipoClassificacao"

            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                txtcdTipo.Text = glbItemSelect
                ' The description is resolved with the integration type, because classification
                ' codes are scoped to it.
                txtcdTipo.Description = LeituraClassificacaoContabil(mskcdtipointegracao.Text, txtcdTipo.Text)

                supVoltaCampo(cboNaturezaConta)
            Else
                supVoltaCampo(txtcdTipo)

            End If

            Screen6.MousePointer = vbDefault

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Lists only the classifications that already have rows for the typed location; GROUP BY
    ''' collapses the several rows a classification has in that table into one entry.
    ''' </summary>
    Sub txtcdTipo_ButtonClick()

        Try


            Screen6.MousePointer = vbHourglass

            glbTituloConsulta = "Sequência da Conta"
            glbNomeTabela = "TipoClassificacaoContabil"
            glbCampo = "[cdTipoClassificacao] [dsTipoClassificacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "10 30"
            glbRetorno = "cdTipoClassificacao"

            glbSQL = " SELECT TipoClassificacaoContabil.cdTipoClassificacao, TipoClassificacaoContabil.dsTipoClassificacao FROM TipoClassificacaoContabil"
            glbSQL = glbSQL & " WHERE cdTipoIntegracao =" & Val(mskcdtipointegracao.Text)
            glbSQL = glbSQL & "   AND EXISTS ("
            glbSQL = glbSQL & "                SELECT cdTipoClassificacao FROM " & NomeTabelaVariavel()
            glbSQL = glbSQL & "                 WHERE cdLocalContabil =" & Val(txtcdLotacao.Text)
            glbSQL = glbSQL & "                   AND " & NomeTabelaVariavel() & ".cdTipoClassificacao = TipoClassificacaoContabil.cdTipoClassificacao"
            glbSQL = glbSQL & "               )"
            glbSQL = glbSQL & " GROUP BY TipoClassificacaoContabil.cdTipoClassificacao, TipoClassificacaoContabil.dsTipoClassificacao"


            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If


            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                txtcdTipo.Text = glbItemSelect

                txtcdTipo.Description = LeituraClassificacaoContabil(mskcdtipointegracao.Text, txtcdTipo.Text)

                supVoltaCampo(cboNaturezaConta)
            Else
                supVoltaCampo(txtcdTipo)

            End If

            Screen6.MousePointer = vbDefault

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

	''' <summary>
	''' Focus always returns to the type field, so its Leave handler validates the chosen or kept
	''' code.
	''' </summary>
	Sub mskcdtipointegracao_ButtonClick()

		Try


			Screen6.MousePointer = vbHourglass

			glbTituloConsulta = "Tipo Integração"
			glbNomeTabela = "TipoIntegracao"
			glbCampo = "[cdTipoIntegracao] [dsTipoIntegracao]"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdTipoIntegracao"

			glbSQL = "SELECT * FROM TipoIntegracao ORDER BY dsTipoIntegracao"

			If glbPlataforma = ePlataforma.Access Then
				glbConnect = ""
				glbNomeDatabase = glbDataBaseEmpresa.Name
			Else
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If

			supConsultaTabela("", Nothing)

			If glbItemSelect <> "" Then
				mskcdtipointegracao.Text = glbItemSelect
			End If
			supVoltaCampo(mskcdtipointegracao)
			Screen6.MousePointer = vbDefault

		Catch tmpErr As Exception
			Call supTrataErro(Err, Nothing)

		End Try

	End Sub

    ''' <summary>
    ''' Deletes every row for the current key: location, classification, nature and indicator
    ''' sequence.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        Screen6.MousePointer = vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

        Try


            If supFMsgBox("Confirma a Exclusão das Contas de Integração?", vbYesNo + vbQuestion, 0) <> vbYes Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If


            Dim tmpSQL As String

            Dim tmpX As Int16


            Try
                supBeginTrans()

                ' Runs once per loaded verba, but each statement carries the same key filter with
                ' no verba condition, so the first pass removes all matching rows.
                For tmpX = 1 To UBound6(TabNivel, 1)
                    tmpSQL = " DELETE FROM " & NomeTabelaVariavel() & ""
                    tmpSQL = tmpSQL & " WHERE " & NomeTabelaVariavel() & ".cdLocalContabil =" & Val(txtcdLotacao.Text)
                    tmpSQL = tmpSQL & "   AND CdTipoClassificacao = '" & Replace(txtcdTipo.Text, "'", "''") & "'"
                    ' ListIndex -1 (set by sbbButtonBar_Limpa) is treated like the blank item.
                    If cboNaturezaConta.ListIndex <= 0 Then
                        tmpSQL = tmpSQL & " AND inDebito  = 0"
                        tmpSQL = tmpSQL & " AND inCredito = 0"
                    ElseIf cboNaturezaConta.ListIndex = 1 Then
                        tmpSQL = tmpSQL & " AND inDebito  = -1"
                    ElseIf cboNaturezaConta.ListIndex = 2 Then
                        tmpSQL = tmpSQL & " AND inCredito = -1"
                    End If

                    ' An empty or hidden sequence field gives Val 0, so only rows saved with
                    ' sequence 0 match.
                    tmpSQL = tmpSQL & " AND nrSequenciaIndicadorContabil =" & Val(msknrSequenciaIndicador.Text)

                    ' supCreateRecordset is also the path that executes action statements here.
                    If Not supCreateRecordset(tmpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenForwardOnly, glbPlataforma) Then
                        Exit Sub
                    End If

                Next tmpX
                supLogAtualizacao(sbbButtonBar.Menu, "EXC VARIAVEL" & mskcdtipointegracao.Text & "-cdLocalContabil:" & Trim(txtcdLotacao.Text) & ";CdTipoClassificacao:" & Trim(txtcdTipo.Text))

                ' On any exception the inner Catch rolls back and rethrows, so the outer Catch
                ' reports it and the Finally restores the pointer.
                supCommitTrans()
            Catch
                Call supRollback()
                Throw
            End Try

            ' After a delete, the form is cleared for the next key.
            supLimpaForm(Me.Form)

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Saves the grid as a delete-then-insert of the current key's rows inside one transaction, so
    ''' a failure leaves the previous rows in place.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        Try


            Screen6.MousePointer = vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Dim tmpMontaOK As Int16,
                tmpX As Int16

            Dim tmpSQL As String

            Dim tmpLoc As Int16


            Try
                supBeginTrans()

                ' intity is not changed below, so the log entry is prefixed INC.
                Dim intity As Int16 = 0

                For tmpX = 1 To UBound6(TabNivel, 1)

                    tmpSQL = " DELETE from " & NomeTabelaVariavel() & ""
                    tmpSQL = tmpSQL & " WHERE " & NomeTabelaVariavel() & ".CdLocalContabil =" & Val(txtcdLotacao.Text)
                    tmpSQL = tmpSQL & "   AND CdTipoClassificacao = '" & Replace(txtcdTipo.Text, "'", "''") & "'"
                    ' Nature maps to the flags as: blank means inDebito = 0 and inCredito = 0;
                    ' Débito means inDebito = -1; Crédito means inCredito = -1.
                    If cboNaturezaConta.ListIndex = 0 Then
                        tmpSQL = tmpSQL & " AND inDebito  = 0"
                        tmpSQL = tmpSQL & " AND inCredito = 0"
                    ElseIf cboNaturezaConta.ListIndex = 1 Then
                        tmpSQL = tmpSQL & " AND inDebito  = -1"
                    ElseIf cboNaturezaConta.ListIndex = 2 Then
                        tmpSQL = tmpSQL & " AND inCredito = -1"
                    End If
                    tmpSQL = tmpSQL & " AND nrSequenciaIndicadorContabil =" & Val(msknrSequenciaIndicador.Text)

                    If Not supCreateRecordset(tmpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenForwardOnly, glbPlataforma) Then
                        Exit Sub
                    End If
                Next tmpX

                ' Builds one INSERT per verba row; the field column names come from TabLotacao in
                ' the same order as the values appended below.
                For LocX = 1 To UBound6(TabNivel, 1)
                    tmpSQL = "INSERT INTO " & NomeTabelaVariavel() & " ("
                    tmpSQL = tmpSQL & "cdVerba, cdLocalContabil, cdTipoClassificacao,inDebito,inCredito,nrSequenciaIndicadorContabil,inDeduzirRetificacaoD "

                    For tmpLoc = 1 To UBound6(TabLotacao, 1)
                        ' Uses the text after the first ".", so an identification "Tabela.Coluna"
                        ' adds the column "Coluna".
                        tmpSQL = tmpSQL & ", " & Mid(TabLotacao(tmpLoc).dsIdentificacaoCampo, InStr(TabLotacao(tmpLoc).dsIdentificacaoCampo, ".") + 1)
                    Next tmpLoc

                    ' The verba code goes in unquoted; the classification goes in double quotes,
                    ' with its quotes doubled by supDuplicaAspas.
                    tmpSQL = tmpSQL & ") VALUES (" & TabNivel(LocX) & ", " & Val(txtcdLotacao.Text) & ", " & """" & supDuplicaAspas(txtcdTipo.Text) & """"
                    ' Flags written as (inDebito, inCredito): blank gives (0,0), Débito gives
                    ' (-1,0), Crédito gives (0,-1).
                    If cboNaturezaConta.ListIndex <= 0 Then
                        tmpSQL = tmpSQL & ",0"
                        tmpSQL = tmpSQL & ",0"

                    ElseIf cboNaturezaConta.ListIndex = 1 Then
                        tmpSQL = tmpSQL & ",-1"
                        tmpSQL = tmpSQL & ",0"

                    ElseIf cboNaturezaConta.ListIndex = 2 Then
                        tmpSQL = tmpSQL & ",0"
                        tmpSQL = tmpSQL & ",-1"

                    End If

                    tmpSQL = tmpSQL & "," & Val(msknrSequenciaIndicador.Text)


                    ' The extra last column holds the deduction flag; anything non-numeric, such
                    ' as a row the user never touched, is written as 0.
                    If IsNumeric6(TabColunas(LocX, UBound6(TabLotacao, 1) + 1)) Then
                        tmpSQL = tmpSQL & ", " & TabColunas(LocX, UBound6(TabLotacao, 1) + 1)
                    Else
                        tmpSQL = tmpSQL & ", 0"

                    End If


                    ' tmpMontaOK becomes -1 once any field of the row has content. A row whose
                    ' fields are all blank is not inserted, so the earlier delete leaves that
                    ' verba without a row.
                    tmpMontaOK = 0

                    For tmpLoc = 1 To UBound6(TabLotacao, 1)

                        If Not tmpMontaOK Then
                            If Trim(TabColunas(LocX, tmpLoc)) <> "" Then
                                tmpMontaOK = -1
                            ElseIf IsNumeric6(TabColunas(LocX, tmpLoc)) Then
                                If TabColunas(LocX, tmpLoc) <> 0 Then
                                    tmpMontaOK = -1
                                End If
                            End If

                        End If


                        Select Case TabLotacao(tmpLoc).tpCampo
                            ' Numeric: non-numeric text is written as 0, and text with a decimal
                            ' comma is passed through supConverteNumeroFormatoAmericano; other
                            ' text is inserted as typed.
                            Case "N"
                                If Not IsNumeric6(TabColunas(LocX, tmpLoc)) Then
                                    tmpSQL = tmpSQL & ", 0"

                                ElseIf InStr(TabColunas(LocX, tmpLoc), ",") > 0 Then
                                    tmpSQL = tmpSQL & ", " & supConverteNumeroFormatoAmericano(TabColunas(LocX, tmpLoc))

                                Else
                                    tmpSQL = tmpSQL & ", " & TabColunas(LocX, tmpLoc)

                                End If

                            Case "A"
                                ' Alphanumeric: TrataNulo normalises the value, then quotes are
                                ' doubled inside a double-quoted literal.
                                tmpSQL = tmpSQL & ", """ & supDuplicaAspas(modComum.TrataNulo(TabColunas(LocX, tmpLoc), "S")) & """"

                            Case "D"
                                ' Date: the literal text "Null" stays SQL Null; anything else
                                ' becomes a #mm/dd/yyyy# literal.
                                tmpSQL = tmpSQL & ", " & _
                                         If(TabColunas(LocX, tmpLoc) = "Null", "Null", "#" & Format6(TabColunas(LocX, tmpLoc), "mm/dd/yyyy", 0, 0) & "#")

                            Case Else
                                ' Any other type: numeric text is inserted as a converted number,
                                ' everything else as a quoted string.
                                If IsNumeric6(TabColunas(LocX, tmpLoc)) Then
                                    tmpSQL = tmpSQL & ", " & supConverteNumeroFormatoAmericano(TabColunas(LocX, tmpLoc))
                                Else
                                    tmpSQL = tmpSQL & ", """ & supDuplicaAspas(modComum.TrataNulo(TabColunas(LocX, tmpLoc), "S")) & """"
                                End If

                        End Select

                    Next tmpLoc

                    tmpSQL = tmpSQL & ")"

                    ' An empty row builds its statement but skips it here.
                    If tmpMontaOK Then
                        If Not supCreateRecordset(tmpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenForwardOnly, glbPlataforma) Then
                            Exit Sub
                        End If
                    End If

                Next LocX

                supLogAtualizacao(sbbButtonBar.Menu,
                                  If(intity = 0, "INC", "ALT") & " VARIAVEL" & mskcdtipointegracao.Text & "-cdLocalContabil:" & Trim(txtcdLotacao.Text) & ";CdTipoClassificacao:" & Trim(txtcdTipo.Text))

                supCommitTrans()
            Catch
                Call supRollback()
                Throw
            End Try

            supLimpaForm(Me.Form)

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Prints all accounting locations joined to the current type's Variavel rows, with control
    ''' breaks on indicator sequence, classification and verba. A header line is printed whenever
    ''' one of them changes, then one detail line is printed per row.
    ''' </summary>
    Sub sbbButtonBar_Imprime()

        Dim tmpCabec As String = ""

        Dim LocCdTipo As Int16,
            LocCdVerba As Int16,
            LocSeq As Int16

        Dim LocsnpCad As DAORecordset = Nothing

        Dim LocX As Int16,
            LocOrganograma As Int16,
            TamLinha As Int16,
            LocPrimeiro As Int16

        Dim tmpSQL As String
        Try


            ' tmpCabec is a 132-character line buffer: supMontaLinha places text at a column
            ' position with a width, and supImprimeLinha prints the buffer.
            tmpCabec = Space(132)

            If Not supCampoPreenchido(mskcdtipointegracao) Then
                Exit Sub
            End If

            ' The type code is converted to a number and used to form the table name
            ' Variavel<type>.
            LocX = mskcdtipointegracao.Text

            tmpSQL = "  SELECT Variavel" & LocX & ".*, LocalContabil.cdLocalContabil AS Local FROM LocalContabil"
            ' LEFT JOIN keeps locations with no rows; those come back with a null Variavel
            ' cdLocalContabil and are handled separately below.
            tmpSQL = tmpSQL & "  LEFT JOIN Variavel" & LocX & _
                     " ON LocalContabil.CdLocalContabil = Variavel" & LocX & ".cdLocalContabil"
            ' glbParametro carries the connector, so the first filter gets WHERE and any later one
            ' gets AND.
            glbParametro = " WHERE "

            If Trim(txtcdTipo.Text) <> "" Then
                tmpSQL = tmpSQL & glbParametro & " cdTipoClassificacao ='" & Replace(txtcdTipo.Text, "'", "''") & "'"
                glbParametro = " AND "
            End If


            ' Sequence 0 or blank means no sequence filter.
            If Val(msknrSequenciaIndicador.Text) > 0 Then
                tmpSQL = tmpSQL & glbParametro & " nrSequenciaIndicadorContabil =" & Val(msknrSequenciaIndicador.Text)
            End If

            tmpSQL = tmpSQL & " ORDER BY nrSequenciaIndicadorContabil,cdTipoClassificacao,cdVerba"

            ' Types whose inTotalFilial is -1 are also ordered by cdFilial.
            If CShort(BuscaDescricao("TipoIntegracao", Val(mskcdtipointegracao.Text), "cdTipoIntegracao", "inTotalFilial", "")) = -1 Then
                tmpSQL = tmpSQL & ",cdFilial"
            End If
            tmpSQL = tmpSQL & ",Variavel" & LocX & ".cdLocalContabil"

            If Not supCreateRecordset(tmpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma, LocsnpCad) Then
                Exit Sub
            End If

            If Not supInicializaRelatorio(125, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                Exit Sub
            End If

            'Definindo o Tipo de Organograma utilizado no "Cadastro de Integração Contábil".
            LocOrganograma = Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdOrganogramaContabil", ""))

            ' -1 means snpWork1 has not been opened yet, so the first classification break has
            ' nothing to close.
            LocPrimeiro = -1

            Do Until LocsnpCad.EOF

                ' Locations without rows get a "sem Conta Cadastrada" line only when they belong
                ' to the integration type's organogram.
                If modRotinas.IsNull(LocsnpCad(("cdLocalContabil")).Value) Then
                    tmpSQL = "  SELECT cdLocalContabil FROM Lotacao "
                    tmpSQL = tmpSQL & "  WHERE cdOrganograma           = " & LocOrganograma
                    tmpSQL = tmpSQL & "    AND Lotacao.cdLocalContabil = " & (LocsnpCad("Local")).Value
                    If Not supCreateRecordset(tmpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    If Not glbSnapShot.EOF Then
                        Call supMontaLinha(tmpCabec, Format6((LocsnpCad("Local")).Value, "000000", 0, 0) & " Local Contábil sem Conta Cadastrada ", 60, "E", 1)
                        Call supImprimeLinha(tmpCabec, "")

                    End If
                    glbSnapShot.Close()
                Else
                    ' LocSeq, LocCdTipo and LocCdVerba start at 0, so the first row always prints
                    ' all three headers.
                    If LocSeq <> (LocsnpCad(("nrSequenciaIndicadorContabil")).Value) Then
                        Call supImprimeLinha(tmpCabec, "")

                        Call supMontaLinha(tmpCabec, CStr((LocsnpCad(("nrSequenciaIndicadorContabil")).Value)), 10, "E", 1)

                        tmpSQL = " SELECT * FROM IndicadorFuncionalSequencia"
                        tmpSQL = tmpSQL & " WHERE cdIndicador =" & LocCdIndicador
                        tmpSQL = tmpSQL & "   AND nrSequencia =" & (LocsnpCad(("nrSequenciaIndicadorContabil")).Value)

                        If Not supCreateRecordset(tmpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma) Then
                            Exit Sub
                        End If

                        If Not glbSnapShot.EOF Then
                            Call supMontaLinha(tmpCabec, CStr((glbSnapShot(("dsSequencia")).Value)), 30, "E", 12)
                        End If

                        glbSnapShot.Close()


                        Call supImprimeLinha(tmpCabec, "")

                        LocSeq = (LocsnpCad(("nrSequenciaIndicadorContabil")).Value)

                    End If

                    If LocCdTipo <> (LocsnpCad(("CdTipoClassificacao")).Value) Then
                        Call supImprimeLinha(tmpCabec, "")

                        Call supMontaLinha(tmpCabec, CStr((LocsnpCad(("CdTipoClassificacao")).Value)), 10, "E", 1)

                        tmpSQL = " SELECT * FROM TipoClassificacaoContabil"
                        tmpSQL = tmpSQL & " WHERE cdTipoIntegracao    =" & LocX
                        tmpSQL = tmpSQL & "   AND cdTipoClassificacao ='" & (LocsnpCad(("CdTipoClassificacao")).Value) & "'"

                        If Not supCreateRecordset(tmpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma) Then
                            Exit Sub
                        End If

                        If Not glbSnapShot.EOF Then
                            Call supMontaLinha(tmpCabec, CStr((glbSnapShot(("dsTipoClassificacao")).Value)), 30, "E", 12)
                        End If

                        glbSnapShot.Close()

                        Call supImprimeLinha(tmpCabec, "")

                        LocCdTipo = (LocsnpCad(("CdTipoClassificacao")).Value)

                        ' Fields of this classification whose link has inDados -1 or 1; they
                        ' supply the header labels and the detail values until the next
                        ' classification break.
                        tmpSQL = " SELECT VariavelCampo.* FROM VariavelCampo,TipoClassificacaoContabilCampo "
                        tmpSQL = tmpSQL & " WHERE cdVariavelTipo      =" & LocX
                        tmpSQL = tmpSQL & "   AND cdTipoClassificacao ='" & (LocsnpCad(("CdTipoClassificacao")).Value) & "'"
                        tmpSQL = tmpSQL & "   AND cdTipoIntegracao    =" & LocX
                        tmpSQL = tmpSQL & "   AND nrCampoObrigatorio  = nrVariavelCampo"
                        tmpSQL = tmpSQL & "   AND (inDados = -1 OR inDados = 1)"

                        If Not supCreateRecordset(tmpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma) Then
                            Exit Sub
                        End If

                        If Not LocPrimeiro Then
                            snpWork1.Close()
                        Else
                            LocPrimeiro = 0
                        End If

                        ' The fields are kept in snpWork1 because glbSnapShot is reused by the
                        ' lookups on later rows.
                        snpWork1 = glbSnapShot.Clone()
                        glbSnapShot.Close()

                        If snpWork1.RecordCount > 0 Then
                            snpWork1.MoveFirst()
                            Call supMontaLinha(tmpCabec, "Seq.Cont.", 10, "E", 1)
                            Call supMontaLinha(tmpCabec, "Verba", 5, "E", 12)
                            Call supMontaLinha(tmpCabec, "Lotacao", 20, "E", 18)
                            Call supMontaLinha(tmpCabec, "Nat", 3, "E", 39)
                            ' 43 is the first free column after the fixed parts: Seq.Cont. at 1,
                            ' Verba at 12, Lotacao at 18 to 37, and the D/C flags at 39 and 41.
                            TamLinha = 43

                            While Not snpWork1.EOF
                                ' A field that would overflow the buffer is cut to the space left.
                                ' For example, with a 132-character buffer, TamLinha 120 and width
                                ' 20, it gets 13 characters; each field then advances TamLinha by
                                ' its width plus one separating space.
                                If Len6(tmpCabec) < snpWork1(("vlTamanhoCampo")).Value + TamLinha Then
                                    If Len6(tmpCabec) - TamLinha + 1 > 0 Then
                                        Call supMontaLinha(tmpCabec, Mid((snpWork1(("dsLabelRelatorio")).Value), 1, Len6(tmpCabec) - TamLinha + 1), Len6(tmpCabec) - TamLinha + 1, "E", TamLinha)
                                    End If

                                Else
                                    Call supMontaLinha(tmpCabec, Mid((snpWork1(("dsLabelRelatorio")).Value), 1, snpWork1(("vlTamanhoCampo")).Value), (snpWork1(("vlTamanhoCampo")).Value), "E", TamLinha)
                                End If
                                TamLinha = TamLinha + (snpWork1(("vlTamanhoCampo")).Value + 1)
                                snpWork1.MoveNext()
                            End While
                            Call supImprimeLinha(tmpCabec, "")
                            snpWork1.MoveFirst()
                        End If

                    End If

                    ' Verba header: the code formatted as four digits, plus the description from
                    ' Verba.
                    If LocCdVerba <> (LocsnpCad(("cdverba")).Value) Then
                        Call supImprimeLinha(tmpCabec, "")
                        Call supMontaLinha(tmpCabec, Format6((LocsnpCad(("cdverba")).Value), "0000", 0, 0), 10, "E", 1)
                        Call supMontaLinha(tmpCabec, BuscaDescricao("Verba", CStr((LocsnpCad(("cdverba")).Value)), "cdVerba", "dsVerba", ""), 50, "E", 12)

                        Call supImprimeLinha(tmpCabec, "")

                        LocCdVerba = (LocsnpCad(("cdverba")).Value)

                    End If

                    Call supMontaLinha(tmpCabec, CStr((LocsnpCad(("Local")).Value)), 20, "E", 18)
                    Call supMontaLinha(tmpCabec, If((LocsnpCad(("inDebito")).Value), "D", " "), 1, "E", 39)
                    Call supMontaLinha(tmpCabec, If((LocsnpCad(("inCredito")).Value), "C", " "), 1, "E", 41)
                    TamLinha = 43
                    ' After a page break, the column header is printed again and the detail prefix
                    ' is rebuilt, because printing the header used the buffer.
                    If glbSaltouPagina Then

                        If snpWork1.RecordCount > 0 Then
                            Call supMontaLinha(tmpCabec, "Seq.Cont.", 10, "E", 1)
                            Call supMontaLinha(tmpCabec, "Verba", 5, "E", 12)
                            Call supMontaLinha(tmpCabec, "Lotacao", 20, "E", 18)
                            Call supMontaLinha(tmpCabec, "Nat", 3, "E", 39)
                            TamLinha = 43

                            snpWork1.MoveFirst()
                            While Not snpWork1.EOF
                                If Len6(tmpCabec) < snpWork1(("vlTamanhoCampo")).Value + TamLinha Then
                                    If Len6(tmpCabec) - TamLinha + 1 > 0 Then
                                        Call supMontaLinha(tmpCabec, Mid((snpWork1(("dsLabelRelatorio")).Value), 1, Len6(tmpCabec) - TamLinha + 1), Len6(tmpCabec) - TamLinha + 1, "E", TamLinha)
                                    End If

                                Else
                                    Call supMontaLinha(tmpCabec, Mid((snpWork1(("dsLabelRelatorio")).Value), 1, snpWork1(("vlTamanhoCampo")).Value), (snpWork1(("vlTamanhoCampo")).Value), "E", TamLinha)
                                End If
                                TamLinha = TamLinha + (snpWork1(("vlTamanhoCampo")).Value + 1)
                                snpWork1.MoveNext()
                            End While
                            Call supImprimeLinha(tmpCabec, "")

                            Call supMontaLinha(tmpCabec, CStr((LocsnpCad(("Local")).Value)), 20, "E", 18)
                            Call supMontaLinha(tmpCabec, If((LocsnpCad(("inDebito")).Value), "D", " "), 1, "E", 39)
                            Call supMontaLinha(tmpCabec, If((LocsnpCad(("inCredito")).Value), "C", " "), 1, "E", 41)
                            TamLinha = 43
                        End If

                    End If

                    If snpWork1.RecordCount > 0 Then
                        snpWork1.MoveFirst()
                    End If

                    ' Detail values are read from the row by column name: the text after the first
                    ' "." of dsIdentificacaoCampo, taking at most 10 characters.
                    Do While Not snpWork1.EOF
                        If Len6(tmpCabec) < snpWork1(("vlTamanhoCampo")).Value + TamLinha Then
                            If Len6(tmpCabec) - TamLinha + 1 > 0 Then
                                Call supMontaLinha(tmpCabec, CStr(LocsnpCad(Mid((snpWork1(("dsIdentificacaoCampo")).Value), InStr((snpWork1(("dsIdentificacaoCampo")).Value), ".") + 1, 10)).Value), Len6(tmpCabec) - TamLinha + 1, "E", TamLinha)
                            End If
                        Else
                            Call supMontaLinha(tmpCabec, CStr(LocsnpCad(Mid((snpWork1(("dsIdentificacaoCampo")).Value), InStr((snpWork1(("dsIdentificacaoCampo")).Value), ".") + 1, 10)).Value), (snpWork1(("vlTamanhoCampo")).Value), "E", TamLinha)
                        End If
                        TamLinha = TamLinha + (snpWork1(("vlTamanhoCampo")).Value + 1)
                        snpWork1.MoveNext()
                    Loop

                    Call supImprimeLinha(tmpCabec, "")

                End If
                LocsnpCad.MoveNext()
            Loop

            Call supFinalizaRelatorio(Nothing)

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        Finally
            ' snpWork1 and the main recordset are closed whether the report finished or failed.
            If Not snpWork1 Is Nothing Then
                snpWork1.Close()
            End If

            If Not LocsnpCad Is Nothing Then
                LocsnpCad.Close()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Each click undoes the latest step only, in this order: unlock the nature combo, then clear
    ''' the classification, then the location, then the sequence, and finally the integration type.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        Try


            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' A disabled combo means the grid is loaded; re-enabling the combo lets the user
            ' reload with another nature.
            If cboNaturezaConta.Enabled = False Then
                cboNaturezaConta.Enabled = True
                label16.Enabled = True

                cboNaturezaConta.ListIndex = 0
                supVoltaCampo(cboNaturezaConta)
            ElseIf Trim(txtcdTipo.Text) <> "" Then
                cmdConsultaTipo.Enabled = True
                txtcdTipo.Enabled = True
                label11.Enabled = True

                txtcdTipo.Text = ""
                txtcdTipo.Description = ""

                supVoltaCampo(txtcdTipo)
            ElseIf Trim(txtcdLotacao.Text) <> "" Then
                txtcdLotacao.Enabled = True
                label10.Enabled = True
                cmdConsultaLotacao.Enabled = True
                txtcdLotacao.Text = ""
                txtcdLotacao.Description = ""

                supVoltaCampo(txtcdLotacao)

            ElseIf msknrSequenciaIndicador.Visible = True And msknrSequenciaIndicador.Enabled = False Then
                msknrSequenciaIndicador.Text = ""
                msknrSequenciaIndicador.Description = ""
                msknrSequenciaIndicador.Enabled = True

                supVoltaCampo(msknrSequenciaIndicador)

            Else
                mskcdtipointegracao.Text = ""
                mskcdtipointegracao.Description = ""
                mskcdtipointegracao.Enabled = True

                msknrSequenciaIndicador.Text = ""

                supVoltaCampo(mskcdtipointegracao)

            End If

            ' Runs after every branch, so the nature is always left unselected (-1) and the grid
            ' is always emptied.
            cboNaturezaConta.ListIndex = -1

            tgrContas.Clear()
            tgrContas.FirstVisibleColumn = 1


        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The items are added in the order blank, Débito, Crédito, because queries read the nature
    ''' from the index. The default integration type is the one flagged inIntegracaoPadrao = -1.
    ''' </summary>
    Sub Form_Load()

        Dim LocsnpTipoIntegracao As DAORecordset = Nothing


        Try


            Call ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = vbHourglass

            cboNaturezaConta.AddItem("", -1)
            cboNaturezaConta.AddItem("Débito", -1)
            cboNaturezaConta.AddItem("Crédito", -1)
            cboNaturezaConta.ListIndex = 0

            'CARREGA O TIPO DE INTEGRACAO PADRAO
            If Not supCreateRecordset( "SELECT * FROM TipoIntegracao WHERE inIntegracaoPadrao = -1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma, LocsnpTipoIntegracao) Then
                Exit Sub
            End If

            ' glbParametro is a shared global that other handlers overwrite with their own values.
            glbParametro = "0"

            If Not LocsnpTipoIntegracao.EOF Then
                mskcdtipointegracao.Text = (LocsnpTipoIntegracao("CdTipoIntegracao")).Value
                mskcdtipointegracao.Description = (LocsnpTipoIntegracao("dsTipoIntegracao")).Value
            End If
            tgrContas.Clear()

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        Finally
            If LocsnpTipoIntegracao IsNot Nothing Then
                LocsnpTipoIntegracao.Close()
            End If

            Screen6.MousePointer = vbDefault

        End Try

    End Sub

#End Region

#Region "Demais Métodos"
    ''' <summary>
    ''' Reads the field definitions of the integration type in nrSequencia order into TabLotacao,
    ''' then builds the grid columns from them. A row with any required attribute null is reported
    ''' with the list of problems and left out, so TabLotacao and the grid hold only complete
    ''' fields.
    ''' </summary>
    Private Sub MoveParametrosBoletimForm()

		Dim snpWork               As DAORecordset = Nothing

		Dim LocMsg                        As String

		LocMsg = ""
		ReDim TabLotacao(0)

		If Not supCreateRecordset( "SELECT * FROM VariavelCampo " & _
										"    WHERE VariavelCampo.cdVariavelTipo =" & Val(mskcdtipointegracao.Text) & _
										" ORDER BY nrSequencia", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma, snpVariavelCampo) Then _
		Exit Sub

		Do While Not snpVariavelCampo.EOF
			LocMsg = ""

			If modRotinas.IsNull(snpVariavelCampo(("nrFicha")).Value) Then
				LocMsg = LocMsg & "Nr.da ficha inválido"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("nrSequencia")).Value) Then
				LocMsg = LocMsg & "Nr.Sequencia inválida"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("idFixoVariavel")).Value) Then
				LocMsg = LocMsg & ", Identificador fixo/variavel"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("dsLabelTela")).Value) Then
				LocMsg = LocMsg & ", Label tela"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("tpCampo")).Value) Then
				LocMsg = LocMsg & ", Tipo de campo"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("vlTamanhoCampo")).Value) Then
				LocMsg = LocMsg & ", Tamanho do campo"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("vlDecimaisCampo")).Value) Then
				LocMsg = LocMsg & ", Quantidade de decimais"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("idObrigatorio")).Value) Then
				LocMsg = LocMsg & ", Campo obrigatório"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("idConsistencia")).Value) Then
				LocMsg = LocMsg & ", Consistência de campo"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("idLog")).Value) Then
				LocMsg = LocMsg & ", Log de campo"
			End If


			If modRotinas.IsNull(snpVariavelCampo(("vlMinimo")).Value) Then
				LocMsg = LocMsg & ", Valor mínimo"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("vlMaximo")).Value) Then
				LocMsg = LocMsg & ", Valor máximo"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("nrCampoAmarrado")).Value) Then
				LocMsg = LocMsg & ", Campo amarrado"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("dsIdentificacaoCampo")).Value) Then
				LocMsg = LocMsg & ", Identificação do campo inexistente"
			End If

			If modRotinas.IsNull(snpVariavelCampo(("dsIdentificacaoCampoCP")).Value) Then
				LocMsg = LocMsg & ", Identificação do campo do CadastroPadrão inexistente"
			End If

			' Field numbers appear in the message through nrVariavelCampo.
			If LocMsg <> "" Then

				supSMsgBox("Parâmetro(s) do campo " & snpVariavelCampo(("nrVariavelCampo")).Value & " com valores inválidos em: " & LocMsg & ".", vbExclamation)
			Else

				' Grows the array by one; UBound then points at the new entry filled below.
				ReDim Preserve TabLotacao(UBound6(TabLotacao, 1) + 1)

				TabLotacao(UBound6(TabLotacao, 1)).cdVariavelTipo = (snpVariavelCampo(("cdVariavelTipo")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).nrCampoVariavel = (snpVariavelCampo(("nrVariavelCampo")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).nrSequenciaVariavel = (snpVariavelCampo(("nrSequencia")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).idFixoVariavel = (snpVariavelCampo(("idFixoVariavel")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).cdCampoFixo = (snpVariavelCampo(("cdCampoFixo")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).dsLabelTela = (snpVariavelCampo(("dsLabelTela")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).tpCampo = (snpVariavelCampo(("tpCampo")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).vlTamanhoCampo = (snpVariavelCampo(("vlTamanhoCampo")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).vlDecimaisCampo = (snpVariavelCampo(("vlDecimaisCampo")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).idObrigatorio = (snpVariavelCampo(("idObrigatorio")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).idConsistencia = (snpVariavelCampo(("idConsistencia")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).idLog = (snpVariavelCampo(("idLog")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).vlMinimo = (snpVariavelCampo(("vlMinimo")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).vlMaximo = (snpVariavelCampo(("vlMaximo")).Value)
				TabLotacao(UBound6(TabLotacao, 1)).nrCampoAmarrado = snpVariavelCampo(("nrCampoAmarrado")).Value

				TabLotacao(UBound6(TabLotacao, 1)).dsMsgRodape = If(modRotinas.IsNull(snpVariavelCampo(("dsMsgRodape")).Value), " ", (snpVariavelCampo(("dsMsgRodape")).Value))

				TabLotacao(UBound6(TabLotacao, 1)).nrFicha = If((snpVariavelCampo(("nrFicha")).Value) = 0, 1, (snpVariavelCampo(("nrFicha")).Value))
				TabLotacao(UBound6(TabLotacao, 1)).nrPosFicha = 0


				' A link row with inDados = 1 and a positive cdIndicadorContabil makes the field a
				' sequence lookup: its indicator goes into nrPosFicha and consistency is forced to
				' "S".
				If Not supCreateRecordset( " SELECT * FROM TipoClassificacaoContabilCampo" & _
						" WHERE cdTipoIntegracao    =" & Val(mskcdtipointegracao.Text) & _
						"   AND cdTipoClassificacao ='" & Replace(txtcdTipo.Text, "'", "''") & "'" & _
						"   AND nrCampoObrigatorio  =" & (snpVariavelCampo(("nrVariavelCampo")).Value) & _
						"   AND inDados             = 1" & _
						"   AND cdIndicadorContabil > 0", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma, snpWork) Then _
				Exit Sub

				If Not snpWork.EOF Then
					TabLotacao(UBound6(TabLotacao, 1)).nrPosFicha = snpWork(("cdIndicadorContabil")).Value
					TabLotacao(UBound6(TabLotacao, 1)).idConsistencia = "S"
				End If
				snpWork.Close()

				TabLotacao(UBound6(TabLotacao, 1)).dsConteudoAtual = ""
				' Numeric fields start at 0, or for example "0,00" when vlDecimaisCampo is 2.
				If (snpVariavelCampo(("tpCampo")).Value) = "N" Then
					TabLotacao(UBound6(TabLotacao, 1)).dsConteudoAtual = If((snpVariavelCampo(("vlDecimaisCampo")).Value) = 0, 0, "0," & String6((snpVariavelCampo(("vlDecimaisCampo")).Value), "0"))
				End If

				TabLotacao(UBound6(TabLotacao, 1)).dsIdentificacaoCampo = (snpVariavelCampo(("dsIdentificacaoCampo")).Value)
			End If

			snpVariavelCampo.MoveNext()
		Loop
		snpVariavelCampo.Close()

		' Column count is 2 fixed columns plus the fields, or plus one more for type "2" with
		' classification "1": 5 fields give 7 columns, or 8.
		tgrContas.Columns = 0
        If mskcdtipointegracao.Text = "2" And txtcdTipo.Text = "1" Then
            tgrContas.Columns = UBound6(TabLotacao, 1) + 3
        Else
            tgrContas.Columns = UBound6(TabLotacao, 1) + 2

        End If


		tgrContas.Column(1).Width = 10
		tgrContas.Column(2).Width = 20

		tgrContas.Column(1).Header = "Verba"
		tgrContas.Column(2).Header = "Descrição"

		tgrContas.Column(1).FontStyle = SUGridFontStyle.sugfDisabled
		tgrContas.Column(2).FontStyle = SUGridFontStyle.sugfDisabled
		tgrContas.ColumnVisible(1) = True
		tgrContas.ColumnVisible(2) = True
		tgrContas.Column(1).Scrollbar = SUGridScrollBar.sugrScrollBarHorizontal

		If supAmbienteDesktop() Then
			tgrContas.HeaderFontStyle = SUGridFontStyle.sugfDisabled
		End If
		tgrContas.ColumnVisible(1) = True
		tgrContas.ColumnVisible(2) = True
		tgrContas.Column(1).Scrollbar = SUGridScrollBar.sugrScrollBarVertical

		' Field k goes to column k + 2, matching the Col - 2 mapping in Fetch and CellValidate.
		For LocX = 1 To UBound6(TabLotacao, 1)

			tgrContas.Column(LocX + 2).Header = TabLotacao(LocX).dsLabelTela
            ' Width is at least 20; a 25-character label gives width 25.
            tgrContas.Column(LocX + 2).Width = If(Len6(Trim((TabLotacao(LocX).dsLabelTela))) < 20, 20, Len6(Trim(TabLotacao(LocX).dsLabelTela)))

			Select Case TabLotacao(LocX).tpCampo
				Case "N"
					tgrContas.ColumnStyle(LocX + 2) = 2
					tgrContas.Column(LocX + 2).HeaderAlign = SUGridAlignment.sugaCenter
				Case Else
					tgrContas.ColumnStyle(LocX + 2) = 32
					tgrContas.Column(LocX + 2).HeaderAlign = SUGridAlignment.sugaLeft
			End Select

			tgrContas.Column(LocX + 2).FontStyle = SUGridFontStyle.sugfDisabled
			' Hidden by default; shown only when the classification's link row for this field has
			' inDados -1 or 1.
			tgrContas.ColumnVisible(LocX + 2) = False

			If Not supCreateRecordset( " SELECT * FROM TipoClassificacaoContabilCampo " & _
					" WHERE cdTipoClassificacao                             ='" & Replace(Trim(txtcdTipo.Text), "'", "''") & "'" & _
					"   AND TipoClassificacaoContabilCampo.cdTipoIntegracao =" & Val(mskcdtipointegracao.Text) & _
					"   AND nrCampoObrigatorio                              =" & TabLotacao(LocX).nrCampoVariavel, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma, snpWork) Then _
			Exit Sub

			If Not snpWork.EOF Then
                If (snpWork(("inDados")).Value = -1 Or snpWork(("inDados")).Value = 1) Then
                    tgrContas.ColumnVisible(LocX + 2) = True
                Else
                    tgrContas.ColumnVisible(LocX + 2) = False
                End If
                snpWork.Close()
            Else
                tgrContas.ColumnVisible(LocX + 2) = False
                snpWork.Close()

            End If

        Next LocX

        If supAmbienteDesktop() Then
            tgrContas.HeaderFontStyle = SUGridFontStyle.sugfDisabled

        End If

        ' The deduction column is a value list whose data values -1 (Sim) and 0 (Não) go straight
        ' into inDeduzirRetificacaoD.
        If mskcdtipointegracao.Text = "2" And txtcdTipo.Text = "1" Then
            tgrContas.Column(UBound6(TabLotacao, 1) + 3).Width = 20
            tgrContas.Column(UBound6(TabLotacao, 1) + 3).Header = "Deduzir Ret. do Saldo"
            tgrContas.Column(UBound6(TabLotacao, 1) + 3).FontStyle = SUGridFontStyle.sugfDisabled
            tgrContas.ColumnVisible(UBound6(TabLotacao, 1) + 3) = True
            tgrContas.ColumnVisible(UBound6(TabLotacao, 1) + 3) = True

            tgrContas.VListColumn = UBound6(TabLotacao, 1) + 3
            tgrContas.VListStyle = 17
            tgrContas.VListData(1) = "-1"
            tgrContas.VListText(1) = "Sim"
            tgrContas.VListData(2) = "0"
            tgrContas.VListText(2) = "Não"

        End If

        tgrContas.Enabled = True
        tgrContas.Visible = True

    End Sub

	''' <summary>
	''' Fills the grid arrays: the verbas become rows, and the saved values for the current key are
	''' placed by verba code. It then locks the key fields so the loaded rows stay tied to them.
	''' </summary>
	Private Sub MoveValoresForm()

		Dim LocY                 As Int16
		Dim LocCampo             As Int16

		Dim tmpSQL               As String

		Screen6.MousePointer = vbHourglass

		tmpSQL = " SELECT Verba.CdVerba, Verba.DsVerba FROM Verba, VerbaTipoProcesso"
		tmpSQL = tmpSQL & " WHERE VerbaTipoProcesso.CdTipoprocesso = 5"
		tmpSQL = tmpSQL & "   AND Verba.CdVerba                    = VerbaTipoProcesso.CdVerba"
		tmpSQL = tmpSQL & " ORDER BY Verba.CdVerba"


		If Not supCreateRecordset(tmpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma, snpVerba) Then
			Exit Sub
		End If

		If Not snpVerba.EOF Then
			' MoveLast before MoveFirst so the DAO RecordCount covers every row before the arrays
			' are sized from it.
			Call snpVerba.MoveLast(0)
			Call snpVerba.MoveFirst()

			ReDim TabNivel(snpVerba.RecordCount), TabDescNivel(snpVerba.RecordCount)

			For LocY = 1 To UBound6(TabNivel, 1)
                TabNivel(LocY) = (snpVerba(("cdverba")).Value)
                TabDescNivel(LocY) = (snpVerba(("dsVerba")).Value)
				snpVerba.MoveNext()
			Next LocY

		Else
			' With no verbas, nothing is loaded, the key fields stay enabled, and focus returns to
			' the location.
			Call supSMsgBox("Não Existem Verbas de Integração Contábil.", vbExclamation)
			snpVerba.Close()
			Screen6.MousePointer = vbDefault
			supVoltaCampo(txtcdLotacao)
			Exit Sub
		End If
		snpVerba.Close()

		' One row per verba, one column per field, plus the deduction column.
		ReDim TabColunas(UBound6(TabNivel, 1), UBound6(TabLotacao, 1) + 1)

		tmpSQL = " SELECT * FROM " & NomeTabelaVariavel() & ", LocalContabil"
		tmpSQL = tmpSQL & " WHERE " & NomeTabelaVariavel() & ".CdLocalContabil =" & Val(txtcdLotacao.Text)
		tmpSQL = tmpSQL & "   AND CdTipoClassificacao ='" & Replace(txtcdTipo.Text, "'", "''") & "'"
        ' Same nature filter as the delete in Grava.
        If cboNaturezaConta.ListIndex = 0 Then
            tmpSQL = tmpSQL & " AND inDebito  = 0"
            tmpSQL = tmpSQL & " AND inCredito = 0"
        ElseIf cboNaturezaConta.ListIndex = 1 Then
            tmpSQL = tmpSQL & " AND inDebito  = -1"
        ElseIf cboNaturezaConta.ListIndex = 2 Then
            tmpSQL = tmpSQL & " AND inCredito = -1"

        End If
        tmpSQL = tmpSQL & " AND nrSequenciaIndicadorContabil =" & Val(msknrSequenciaIndicador.Text)

		tmpSQL = tmpSQL & " ORDER BY CdVerba"

		If Not supCreateRecordset(tmpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma, snpVariavel) Then
			Exit Sub
		End If

		' Every field's column must exist in the Variavel table, otherwise loading stops before
		' any value is read.
		For LocCampo = 1 To UBound6(TabLotacao, 1)
            If Not ProcuraCampoTabela(NomeTabelaVariavel(), Mid((TabLotacao(LocCampo).dsIdentificacaoCampo), InStr(TabLotacao(LocCampo).dsIdentificacaoCampo, ".") + 1)) Then
                supSMsgBox("O campo " & TabLotacao(LocCampo).dsLabelTela & " não está definido no cadastro.", vbExclamation)
                Screen6.MousePointer = vbDefault
                snpVariavel.Close()
                Exit Sub
            End If
        Next LocCampo

        If Not snpVariavel.EOF Then
            Call snpVariavel.MoveLast(0)
            Call snpVariavel.MoveFirst()

            ' Each saved row is placed on the row whose verba code matches, found by a linear
            ' search of TabNivel; a saved verba not in the current list is skipped.
            For LocY = 1 To snpVariavel.RecordCount
                glbParametro = False
                For LocX = 1 To UBound6(TabNivel, 1)
                    If snpVariavel(("cdverba")).Value = TabNivel(LocX) Then
                        glbParametro = True
                        Exit For
                    End If
                Next LocX

                If glbParametro Then

                    For LocCampo = 1 To UBound6(TabLotacao, 1)
                        ' Null is shown as 0 for numeric fields and as blank otherwise.
                        If modRotinas.IsNull((snpVariavel(Mid((TabLotacao(LocCampo).dsIdentificacaoCampo), InStr(TabLotacao(LocCampo).dsIdentificacaoCampo, ".") + 1)).Value)) Then
                            TabColunas(LocX, LocCampo) = _
                                If(TabLotacao(LocCampo).tpCampo = "N", _
                                   0, _
                                   "")
                        Else
                            TabColunas(LocX, LocCampo) = (snpVariavel(Mid((TabLotacao(LocCampo).dsIdentificacaoCampo), InStr(TabLotacao(LocCampo).dsIdentificacaoCampo, ".") + 1)).Value)
                        End If


                        ' Zero is shown blank, except in the "Unidade Gestora" column and for
                        ' verba 1013.
                        If TabLotacao(LocCampo).dsLabelTela <> "Unidade Gestora" Then
                            If TabColunas(LocX, LocCampo) = "0" And (snpVariavel(("cdverba")).Value <> 1013) Then
                                TabColunas(LocX, LocCampo) = ""
                            End If
                        End If

                    Next LocCampo
                    TabColunas(LocX, UBound6(TabLotacao, 1) + 1) = (snpVariavel(("inDeduzirRetificacaoD")).Value)

                End If
                snpVariavel.MoveNext()
            Next LocY

            tgrContas.Rows = UBound6(TabNivel, 1)
            ' Delete is offered only when saved rows were found, and only if supPermiteGravacao
            ' allows it.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Me.Form, False, False)

        End If
        snpVariavel.Close()

        tgrContas.Rows = UBound6(TabNivel, 1)
        tgrContas.RowIndex = 1
        tgrContas.FirstVisibleColumn = 1
        tgrContas.Refresh(0)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        ' Key fields stay locked until sbbButtonBar_Limpa or tgrContas_Enter enables them again.
        txtcdLotacao.Enabled = False
        label10.Enabled = False
        cmdConsultaLotacao.Enabled = False

        mskcdtipointegracao.Enabled = False
        txtcdTipo.Enabled = False
        label11.Enabled = False
        cmdConsultaTipo.Enabled = False
        msknrSequenciaIndicador.Enabled = False

        Screen6.MousePointer = vbDefault

    End Sub

    ''' <summary>
    ''' Validates the integration type and prepares the dependent fields from its TipoIntegracao
    ''' row.
    ''' </summary>
    Sub mskcdtipointegracao_Leave()

        Try


            If Not supValidaCampo(mskcdtipointegracao) Then
                Exit Sub
            End If

            mskcdtipointegracao.Description = BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "dsTipoIntegracao", "")
            If Trim(mskcdtipointegracao.Description) = "" Then
                supSMsgBox("Informe o Código do Tipo de Integração.", vbExclamation)
                supVoltaCampo(mskcdtipointegracao)
                Exit Sub
            End If

            ' A type with NrNivelIntegracao 0 uses the single location 0 "Geral" instead of a
            ' chosen one.
            If Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "NrNivelIntegracao", "")) = 0 Then
                txtcdLotacao.Text = "0"
                txtcdLotacao.Description = "Geral"

                LoccdLotacaoAux = "0"

            Else
                ' Classification codes are limited to the type's nrTamanhoClassificacao.
                txtcdTipo.MaxLength = BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "nrTamanhoClassificacao", "")
                mskcdtipointegracao.Enabled = False


                ' The indicator decides whether the sequence field is shown; it is also the filter
                ' for sequence lookups.
                LocCdIndicador = CDbl(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdIndicadorContabil", ""))
                If LocCdIndicador > 0 Then
                    msknrSequenciaIndicador.Visible = True
                Else
                    msknrSequenciaIndicador.Visible = False

                End If
            End If


        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    Sub msknrSequenciaIndicador_Leave()

        Try

            If Not supValidaCampo(msknrSequenciaIndicador) Then
                Exit Sub
            End If

            ' 0 or blank is accepted without lookup and means no sequence.
            If Val(msknrSequenciaIndicador.Text) = 0 Then
                Exit Sub

            End If

            msknrSequenciaIndicador.Description = BuscaSequenciaIndicador(LocCdIndicador, msknrSequenciaIndicador.Text)

            If Trim(msknrSequenciaIndicador.Description) = "" Then
                supSMsgBox("Sequência Indicador Inexistente.", vbExclamation)
                supVoltaCampo(msknrSequenciaIndicador)
                Exit Sub
            End If


        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub


    ''' <summary>
    ''' For example, type "2" gives "Variavel2"; a blank type gives "Variavel0".
    ''' </summary>
    Private Function NomeTabelaVariavel() As String

        Return "Variavel" & CLng(Val(mskcdtipointegracao.Text))

    End Function

    ''' <summary>
    ''' Returns non-zero (-1) when the column exists in the table for the current platform, else 0;
    ''' other platforms and any exception leave 0.
    ''' </summary>
    Private Function ProcuraCampoTabela(ByVal PnmTabela As String, ByVal pnmCampo As String) As Int16

        Dim snpVerific As DAORecordset = Nothing
        Dim Loccampo As String

        ProcuraCampoTabela = 0

        Try
            Select Case glbPlataforma
                Case ePlataforma.Access

                    ' On Access, looking up a missing table or field raises an exception, which
                    ' the empty Catch turns into the result 0.
                    Loccampo = glbDataBaseEmpresa.TableDefs(PnmTabela).Fields(pnmCampo).Name
                    If Err.Number = 0 Then
                        ' True stored in an Int16 becomes -1.
                        ProcuraCampoTabela = True
                    End If

                Case ePlataforma.SQLServer

                    If Not supCreateRecordset( " SELECT syscolumns.name AS name " & _
                                                "  FROM syscolumns, sysobjects" & _
                                                " WHERE sysobjects.name = """ & supDuplicaAspas(PnmTabela) & """" & _
                                                "   AND syscolumns.name = """ & supDuplicaAspas(pnmCampo) & """" & _
                                                "   AND syscolumns.id   = sysobjects.id", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma, snpVerific) Then
                        Exit Function
                    End If
                    If Not snpVerific.EOF Then
                        ProcuraCampoTabela = -1
                    End If

                ' Oracle's catalog stores names in uppercase, so both sides are compared in
                ' uppercase.
                Case ePlataforma.Oracle

                    If Not supCreateRecordset( "SELECT column_name FROM user_tab_columns " & _
                                                "WHERE UPPER(Table_Name)  = """ & supDuplicaAspas(UCase(PnmTabela)) & """" & _
                                                "  AND UPPER(Column_Name) = """ & supDuplicaAspas(UCase(pnmCampo)) & """", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRcOpenDynaset, glbPlataforma, snpVerific) Then
                        Exit Function
                    End If
                    If Not snpVerific.EOF Then
                        ProcuraCampoTabela = -1
                    End If

            End Select

        Catch tmpErr As Exception

        Finally
            If snpVerific IsNot Nothing Then
                snpVerific.Close()
            End If

        End Try

    End Function

#End Region

#Region "Metodos do Grid"


    ''' <summary>
    ''' Configures the editor of the column just entered from its field definition.
    ''' </summary>
    Sub tgrContas_CellChange()

        Try

            If tgrContas.RowIndex = 0 Then Exit Sub
            ' A grid with only the two fixed columns has no editable fields.
            If tgrContas.Columns = 2 Then Exit Sub
            ' The fixed verba columns are not editable, so the cursor is moved to the first field
            ' column.
            If tgrContas.ColumnIndex < 3 Then
                tgrContas.ColumnIndex = 3
            End If
            ' The deduction column keeps the value list set up in MoveParametrosBoletimForm.
            If tgrContas.ColumnIndex = UBound6(TabLotacao, 1) + 3 Then Exit Sub

            Dim LocCampo As Int16

            If tgrContas.ColumnIndex = 0 Then
                LocCampo = 0
            Else
                LocCampo = tgrContas.ColumnIndex - 2
            End If

            tgrContas.VListColumn = tgrContas.ColumnIndex

            With tgrContas.Column(tgrContas.ColumnIndex)
                .HelpButton = If(TabLotacao(LocCampo).idConsistencia = "S", True, False)

            End With

            Select Case TabLotacao(LocCampo).tpCampo
                Case "N"
                    ' VListData(1) describes the format: type "N" with size 10 and 2 decimals
                    ' gives "N 7,2"; with no decimals it is just "N".
                    tgrContas.VListData(1) = _
                        If(TabLotacao(LocCampo).vlDecimaisCampo = 0, _
                           (TabLotacao(LocCampo).tpCampo), _
                           (TabLotacao(LocCampo).tpCampo) & " " & (TabLotacao(LocCampo).vlTamanhoCampo - (TabLotacao(LocCampo).vlDecimaisCampo + 1)) & "," & TabLotacao(LocCampo).vlDecimaisCampo)
                Case Else
                    tgrContas.VListData(1) = TabLotacao(LocCampo).tpCampo
            End Select


            Select Case TabLotacao(LocCampo).tpCampo
                Case "D"
                    tgrContas.Column(tgrContas.ColumnIndex).DataType = SUGridColumnDataType.sugcDate
                    tgrContas.Column(tgrContas.ColumnIndex).Mask = "DD/MM/YYYY"
                Case Else
                    tgrContas.Column(tgrContas.ColumnIndex).DataType = SUGridColumnDataType.sugcText
                    tgrContas.Column(tgrContas.ColumnIndex).Mask = ""
            End Select

            ' "O" marks the field as required.
            tgrContas.VListData(2) = If(TabLotacao(LocCampo).idObrigatorio = "S", "O", "")

            tgrContas.Column(tgrContas.ColumnIndex).Length = TabLotacao(LocCampo).vlTamanhoCampo
            ' Fields longer than 35 characters get a horizontal scrollbar.
            tgrContas.Column(tgrContas.ColumnIndex).Scrollbar = If(TabLotacao(LocCampo).vlTamanhoCampo > 35, SUGridScrollBar.sugrScrollBarHorizontal, SUGridScrollBar.sugrScrollBarNone)

            tgrContas.FirstVisibleColumn = 1

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)


        End Try


    End Sub

    ''' <summary>
    ''' Help button of a consistency field: nrPosFicha 0 uses ConsultaTabelaDeCampo, otherwise it
    ''' lists the sequences of the linked indicator.
    ''' </summary>
    Sub tgrContas_ButtonClick()

        Try


            Dim LocCampo As Int16


            LocCampo = tgrContas.ColumnIndex - 2
            If TabLotacao(LocCampo).idConsistencia = "S" Then
                If TabLotacao(LocCampo).nrPosFicha = 0 Then
                    ConsultaTabelaDeCampo(mskcdtipointegracao.Text, TabLotacao(LocCampo).nrCampoVariavel)
                Else
                    If glbPlataforma = ePlataforma.Access Then
                        glbConnect = ""
                        glbNomeDatabase = glbDataBaseEmpresa.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    End If

                    glbTituloConsulta = "Sequência Indicador Funcional"
                    glbNomeTabela = "IndicadorFuncionalSequencia"
                    glbCampo = "[nrSequencia] [dsSequencia]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "nrSequencia"

                    glbSQL = " SELECT * FROM IndicadorFuncionalSequencia "
                    glbSQL = glbSQL & " WHERE cdIndicador =" & TabLotacao(LocCampo).nrPosFicha
                    glbSQL = glbSQL & " ORDER BY dsSequencia"

                    supConsultaTabela("", Nothing)

                End If

            End If

            If glbItemSelect <> "" Then
                tgrContas.Text = glbItemSelect
                ' The chosen value is written into the cell, and a TAB is sent so the grid
                ' validates it and moves on.
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)


        End Try


    End Sub

    ''' <summary>
    ''' Skips hidden columns by advancing the index until a visible one is found, or until an error
    ''' (for example moving past the last column) ends the loop through On Error Resume Next.
    ''' </summary>
    Sub tgrContas_ColumnChange()

        Do

            On Error Resume Next
            If Not tgrContas.ColumnVisible(tgrContas.ColumnIndex) Then
                tgrContas.ColumnIndex += 1

            Else
                Exit Do
            End If

        Loop While Err.Number <= 0


    End Sub

    ''' <summary>
    ''' The grid asks for each cell on demand: column 1 is the verba code, column 2 its description,
    ''' and column c reads TabColunas(row, c - 2), so the deduction column n + 3 reads index n + 1.
    ''' </summary>
    Sub tgrContas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Try


            Select Case Col
                Case 1
                    Value = TabNivel(Row)
                Case 2
                    Value = TabDescNivel(Row)

                Case Else
                    Value = Trim(TabColunas(Row, Col - 2))

            End Select

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Editing the grid needs a location and a classification; a missing location also unlocks the
    ''' key fields so they can be filled.
    ''' </summary>
    Sub tgrContas_Enter()

        Try


            If txtcdLotacao.Text = "" Then
                supSMsgBox("Informe Conta Local Contábil.", vbExclamation)

                txtcdLotacao.Enabled = True
                label10.Enabled = True
                cmdConsultaLotacao.Enabled = True

                txtcdTipo.Enabled = True
                label11.Enabled = True
                cmdConsultaTipo.Enabled = True

                cboNaturezaConta.Enabled = True
                label16.Enabled = True

                supVoltaCampo(txtcdLotacao)

            ElseIf txtcdTipo.Text = "" Then
                supSMsgBox("Informe Sequência da Conta.", vbExclamation)

                supVoltaCampo(txtcdTipo)
            End If

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Writes an edited cell back into TabColunas after checking it; Cancel = True rejects the edit
    ''' and keeps the cell open.
    ''' </summary>
    Sub tgrContas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrContas.CellValidate

        Dim LocCampo As Int16

        Dim LocMsg As String

        LocMsg = ""

        Try


            LocCampo = tgrContas.ColumnIndex - 2

            If Not supValidaCampo(tgrContas) Then
                Exit Sub
            End If

            If Col > 2 Then
                Dim temValor As Boolean = False

                ' The deduction flag is kept only for a row that already has some field value, the
                ' same test Grava uses to decide whether to insert the row.
                If UBound6(TabLotacao, 1) + 3 = Col Then
                    For tmploc As Int16 = 1 To UBound6(TabLotacao, 1)
                        If Trim(TabColunas(Row, tmploc)) <> "" Then
                            temValor = True

                        ElseIf IsNumeric6(TabColunas(Row, tmploc)) Then
                            If TabColunas(Row, tmploc) <> 0 Then
                                temValor = True

                            End If

                        End If
                    Next

                    If temValor Then
                        TabColunas(Row, Col - 2) = Value
                    End If

                Else

                    If TabLotacao(LocCampo).idConsistencia = "S" Then
                        If TabLotacao(LocCampo).nrPosFicha = 0 Then
                            ' The lookup returns a description; an empty description for a value
                            ' that is not 0 and not blank rejects the value.
                            LocMsg = ProcuraVariavelTabelaCampo(mskcdtipointegracao.Text, TabLotacao(LocCampo).nrCampoVariavel, Value)

                        Else
                            LocMsg = BuscaSequenciaIndicador(TabLotacao(LocCampo).nrPosFicha, Val(Value))

                        End If

                        If Value <> "0" And Trim(Value) <> "" Then
                            If LocMsg = "" Then
                                supSMsgBox("Valor informado não é válido.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    If TabLotacao(LocCampo).tpCampo = "D" Then
                        If Not IsDate6(Value) Then
                            supSMsgBox("Data Inválida.", vbExclamation)
                            Cancel = True

                            Exit Sub
                        End If
                    End If

                    ' Alphanumeric values are stored in uppercase.
                    If TabLotacao(LocCampo).tpCampo = "A" Then
                        TabColunas(Row, Col - 2) = UCase(Value)
                    Else
                        TabColunas(Row, Col - 2) = Value
                    End If

                ''ENVIANDO CAMPO PARA TODAS AS LINHAS 
                End If

                ' An edit in the first row can be copied to every verba row, except when column 3
                ' is cleared.
                If Row = 1 And UBound6(TabColunas, 1) > 1 Then
                    If Not (Col = 3 And Value = "") Then
                        If supFMsgBox("Copia para Todos os Níveis?", vbYesNo + vbQuestion, 0) = vbYes Then
                            For LocCampo = 1 To UBound6(TabColunas, 1)
                                ' The copy goes through Converte_Texto and reuses LocCampo as the
                                ' row index.
                                TabColunas(LocCampo, Col - 2) = Converte_Texto(Value)

                            Next LocCampo

                        End If
                    End If

                End If
                ' Repaints so the virtual grid fetches the changed arrays.
                tgrContas.Refresh(0)
            End If

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub


    Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try


            ' Setting KeyCode to 0 cancels the key's default handling before the substitute
            ' keystroke is sent.
            If KeyCode = 46 Then
                KeyCode = 0
                modRotinas.SendKeys(Chr6(255), False)
            End If

        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub


    ''' <summary>
    ''' Resolves the location: the fixed 0 "Geral" is kept, a positive code must exist in
    ''' LocalContabil, and 0 or blank becomes 0 "Geral".
    ''' </summary>
    Sub txtCdLotacao_Leave()

        Try


            ' No validation while focus is moving to the lookup button.
            If Me.Form.ActiveControl6 Is cmdConsultaLotacao Then Exit Sub

            If txtcdLotacao.Description = "Geral" And txtcdLotacao.Text = "0" Then
                txtcdLotacao.Text = "0"
            Else

                If Not supValidaCampo(txtcdLotacao) Then
                    Exit Sub
                End If

                If Val(txtcdLotacao.Text) > 0 Then
                    txtcdLotacao.Description = BuscaDescricao("LocalContabil", txtcdLotacao.Text, "cdLocalContabil", "dsLocalContabil", "")

                    If txtcdLotacao.Description = "" Then
                        supSMsgBox("Local Contábil inexistente.", vbExclamation)

                        txtcdLotacao.Text = ""

                        supVoltaCampo(txtcdLotacao)
                        Exit Sub
                    End If
                Else
                    txtcdLotacao.Text = "0"
                    txtcdLotacao.Description = "Geral"

                End If
            End If


        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' The classification must exist for the integration type and is stored in uppercase, matching
    ''' how it is written to and filtered in the Variavel table.
    ''' </summary>
    Sub txtcdTipo_Leave()

        Try


            If Me.Form.ActiveControl6 Is cmdConsultaTipo Then Exit Sub

            If Not supValidaCampo(txtcdTipo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtcdTipo) Then
                Exit Sub
            End If

            txtcdTipo.Description = LeituraClassificacaoContabil(mskcdtipointegracao.Text, txtcdTipo.Text)
            If txtcdTipo.Description = "" Then
                supSMsgBox("Sequência da Conta inexistente.", vbExclamation)

                txtcdTipo.Text = ""

                supVoltaCampo(txtcdTipo)
                Exit Sub
            Else
                txtcdTipo.Text = UCase(txtcdTipo.Text)

            End If


        Catch tmpErr As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' The controller keeps the form through the base class; Me.Form in the handlers refers to it.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)

        MyBase.New(parForm)


    End Sub


#End Region

End Class
