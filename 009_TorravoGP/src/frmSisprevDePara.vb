' Edits one of six code mappings between GP tables and SISPREV codes, with the kind chosen through
' glfIdTipoFormulario before the form loads. Form_Load sets the caption, the help context numbers
' and the drop-down list of grid column 2 for that kind, then SubLeitura fills glfArray with one
' TypDePara per GP code, taking any saved SISPREV code from the matching Sisprev mapping table.
' The grid holds no data of its own: Fetch and FetchToolTip read glfArray by row, and CellValidate
' writes accepted edits back into it. Grava replaces the whole mapping table with the glfArray
' rows that have a SISPREV value, and Exclui empties the table and reloads.
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports GP.Comum.modComum
Imports GP.Comum.modRotinasComExcessao
Imports SULIBRARY
Partial Friend Class frmSisprevDePara
	Inherits frmBase
	' Frm = De Para de acordo com o Tipo de Formulário solicitado
	Private glfContador As Short
	''' <summary>
	''' Scratch value used by Grava for the numeric-code kinds. It holds the Val of the SISPREV code
	''' as text, so an empty or non-numeric entry becomes "0".
	''' </summary>
	Private glfValor As String
	''' <summary>
	''' Scratch value used by Grava for the letter-code kinds (estado civil, tipo de empresa), where
	''' an empty string marks an unmapped row.
	''' </summary>
	Private glfValorS As String
	''' <summary>
	''' Public so it can be assigned before the form loads. Form_Load, SubLeitura, Grava, Exclui and
	''' ColumnChange all pick their branch from it, and a value outside the enum matches none of
	''' them.
	''' </summary>
	Public glfIdTipoFormulario As EnumTipoDePara
	
	''' <summary>
	''' One grid row. DsDeParaGp is the "code - description" text shown in column 1, DsDeParaSis is
	''' the SISPREV code held in column 2, and CdDeParaGp is the bare GP code written as the key
	''' when saving.
	''' </summary>
	Friend Structure TypDePara
		Dim DsDeParaGp As String
		Dim DsDeParaSis As String
		Dim CdDeParaGp As String
	End Structure
	
	''' <summary>
	''' Rows of the current mapping. SubLeitura dimensions it 0..GlfNume and fills it from index 1,
	''' so index 0 stays empty, and the grid events index it directly by row number.
	''' </summary>
	Private glfArray() As TypDePara
	
	Private GlfJaPassou As Boolean
    ''' <summary>
    ''' Number of GP entries loaded by SubLeitura; Grava walks indexes 1 through this value.
    ''' </summary>
    Private GlfNume As Short

    ''' <summary>
    ''' Kinds of mapping the form can edit. Each Description text matches the caption Form_Load sets
    ''' for that kind.
    ''' </summary>
    Public Enum EnumTipoDePara

        <Description("De-Para Tipo de Benefício/Tipo de Aposentadoria")>
        Tipobeneficio_TipoAposentadoria = 1

        <Description("De-Para Parentesco/Relação de Dependência")>
        Parentesco_RelacaoDependencia = 2

        <Description("De-Para Tipo de Pagamento/Modalidade de Pagamento")>
        TipoPagamento_ModalidadePagamento = 3

        <Description("De-Para Situação do Contrato/Identificador de Categoria")>
        SituacaoContrato_IdentificadorCategoria = 4

        <Description("De-Para Estado Civil GP/Estado Civil")>
        EstadoCivil_EstadoCivil = 5

        <Description("De-Para Tipo de Empresa GP / Pública/Privada")>
        TipoEmpresaGP_Publica_privada = 6

    End Enum

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Runs only after the user answers Yes and the permission check passes. It deletes every row
    ''' of the current kind's mapping table inside a transaction, with no filter by grid row, so the
    ''' whole mapping is removed. The result of each funCreateRecordsetEx call is not acted on, so
    ''' only an exception reaches the Catch.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try
            If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbYes Then
                Screen6.MousePointer = vbHourglass

                ' Permission is checked after confirmation, using the menu and the name of the
                ' pressed button; a refusal leaves before any table is touched.
                If (supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False) Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                ' Inicializa Transação
                supBeginTrans()

                If glfIdTipoFormulario = EnumTipoDePara.Tipobeneficio_TipoAposentadoria Then
                    glbSQL = "DELETE from SisprevTipoBenefxTipoAposentadoriaGP"

			        If funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, _
                                            glbPlataforma) Then
			        End If
                End If

                If glfIdTipoFormulario = EnumTipoDePara.Parentesco_RelacaoDependencia Then
                    glbSQL = "DELETE from SisprevParentescoxRelacaoDependenciaGP"

			        If funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, _
                                            glbPlataforma) Then
			        End If
                End If

                If glfIdTipoFormulario = EnumTipoDePara.TipoPagamento_ModalidadePagamento Then
                    glbSQL = "DELETE from SisprevTipoPagamentoxModalidadePagamentoGP"

			        If funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, _
                                            glbPlataforma) Then
			        End If
                End If

                If glfIdTipoFormulario = EnumTipoDePara.SituacaoContrato_IdentificadorCategoria Then
                    glbSQL = "DELETE from SisprevSitContrxIdentCat"

			        If funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, _
                                            glbPlataforma) Then
			        End If
                End If

                If glfIdTipoFormulario = EnumTipoDePara.EstadoCivil_EstadoCivil Then
                    glbSQL = "DELETE from SisprevEstadoCivilxEstadoCivilGP"

			        If funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, _
                                            glbPlataforma) Then
			        End If
                End If

                If glfIdTipoFormulario = EnumTipoDePara.TipoEmpresaGP_Publica_privada Then
                    glbSQL = "DELETE from SisprevTipoEmpresaGPPublicaPrivada"

			        If funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, _
                                            glbPlataforma) Then
			        End If
                End If

            End If

        Catch ex As Exception
            ' On an exception the pointer is reset, the transaction is rolled back and the error
            ' is reported, and then Finally runs.
            Screen6.MousePointer = vbDefault
            supRollback()
            supTrataErro(Err, vbNullString)

        Finally
            ' The Finally block runs on every exit from the Try, including when the user answers
            ' No, so the grid is repositioned and the data reloaded each time.
            supCommitTrans()

            ' Moving to row 0, storing that index as trimmed text in Tag, then moving to row 1 and
            ' refreshing repositions the grid before SubLeitura replaces its contents.
            trgDeParaPadrao.RowIndex = 0
            trgDeParaPadrao.Tag = Trim(Str6(trgDeParaPadrao.RowIndex))
            trgDeParaPadrao.RowIndex = 1
            trgDeParaPadrao.Refresh(0)


            ' After a successful delete, the reload finds no saved mapping, so column 2 comes back
            ' blank for every row.
            SubLeitura()
            Screen6.MousePointer = vbDefault
        End Try
    End Sub

	''' <summary>
	''' Saves the grid by replacing the current kind's mapping table. It deletes all rows and
	''' commits, then opens a new transaction, inserts one row per glfArray entry that has a SISPREV
	''' value, and commits again. Because the delete is committed on its own, it stays in effect
	''' even if a later insert fails.
	''' </summary>
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		
		Dim X As Short

        Screen6.MousePointer = vbHourglass
		
		Screen6.MousePointer = vbHourglass
		' From here on, runtime errors jump to TrataErro, which shows the translated message.
		On Error GoTo TrataErro
				
		If (supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False) Then
			Screen6.MousePointer = vbDefault
			Exit Sub
		End If
		
		' Inicializa Transação
		supBeginTrans()
		
		If glfIdTipoFormulario = EnumTipoDePara.Tipobeneficio_TipoAposentadoria Then
			glbSQL = "DELETE from SisprevTipoBenefxTipoAposentadoriaGP"
			
			' If the delete fails, the sub exits before anything is inserted.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
				Exit Sub
			End If
			
			' Finaliza Transação
			supCommitTrans()

            ' Inicializa Transação
            supBeginTrans()

            ' Indexes run from 1 because slot 0 of glfArray is never filled.
            For X = 1 To GlfNume
                glfValor = Val(glfArray(X).DsDeParaSis)

                ' Only the SISPREV code is tested. Val turns it into a number and the result is
                ' kept as text, so "" or "abc" becomes "0" and the row is skipped.
                If Not glfValor = "0" Then
                    glbSQL = "INSERT into SisprevTipoBenefxTipoAposentadoriaGP (CdTipoAposentadoriaGP, cdTipoBeneficio) "
                    ' Both codes go through Str(Val(...)), which puts a leading space before
                    ' positive numbers. For example, CdDeParaGp "10" with DsDeParaSis "4" gives
                    ' Values ( 10, 4).
                    glbSQL = glbSQL & "Values (" & Str(Val(glfArray(X).CdDeParaGp)) & "," & Str(Val(glfArray(X).DsDeParaSis)) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                End If
            Next X

            ' Finaliza Transação
            supCommitTrans()
        End If

        If glfIdTipoFormulario = EnumTipoDePara.Parentesco_RelacaoDependencia Then
			glbSQL = "DELETE from SisprevParentescoxRelacaoDependenciaGP"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            ' Finaliza Transação
            supCommitTrans()

            ' Inicializa Transação
            supBeginTrans()

            For X = 1 To GlfNume
                glfValor = glfArray(X).DsDeParaSis

                ' This test is on the raw text, not on Val, so a stored "0" (the 0 - Outros entry
                ' of this kind's list) is still saved. Only an empty or unset cell is skipped.
                If Not glfValor = "" Then
                    glbSQL = "INSERT into SisprevParentescoxRelacaoDependenciaGP (cdGrauDependenciaGP, cdParentesco) "
                    glbSQL = glbSQL & "Values (" & Str(Val(glfArray(X).CdDeParaGp)) & "," & Str(Val(glfArray(X).DsDeParaSis)) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                End If
            Next X

            ' Finaliza Transação
            supCommitTrans()
        End If

        If glfIdTipoFormulario = EnumTipoDePara.TipoPagamento_ModalidadePagamento Then
			glbSQL = "DELETE from SisprevTipoPagamentoxModalidadePagamentoGP"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            ' Finaliza Transação
            supCommitTrans()

            ' Inicializa Transação
            supBeginTrans()

            For X = 1 To GlfNume
                glfValor = Val(glfArray(X).DsDeParaSis)

                ' A zero or empty SISPREV value skips the row, as in the benefit case.
                If Not glfValor = "0" Then
                    glbSQL = "INSERT into SisprevTipoPagamentoxModalidadePagamentoGP (cdModalidadePagamentoGP , cdTipoPagamento ) "
                    ' The GP side is a letter code (B, C or D from SubLeitura), so it is written
                    ' between double quotes with any inner double quote doubled. The SISPREV side
                    ' stays numeric, so "B" with "2" gives Values ("B", 2).
                    glbSQL = glbSQL & "Values (" & Chr(34) & Replace(glfArray(X).CdDeParaGp, Chr(34), Chr(34) & Chr(34)) & Chr(34) & "," & Str(Val(glfArray(X).DsDeParaSis)) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                End If
            Next X

            ' Finaliza Transação
            supCommitTrans()
        End If

        If glfIdTipoFormulario = EnumTipoDePara.SituacaoContrato_IdentificadorCategoria Then
			glbSQL = "DELETE from SisprevSitContrxIdentCat"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
				Exit Sub
			End If
			
			' Finaliza Transação
			supCommitTrans()

            ' Inicializa Transação
            supBeginTrans()

            For X = 1 To GlfNume
                glfValor = Val(glfArray(X).DsDeParaSis)

                ' Same shape as the payment case: the GP situation code is quoted, the SISPREV
                ' category is numeric, and a category that is zero or empty skips the row.
                If Not glfValor = "0" Then
			        glbSQL = "INSERT into SisprevSitContrxIdentCat (CdSituacaoContrato , cdIdentificadorCategoria ) "
                    glbSQL = glbSQL & "Values (" & Chr(34) & Replace(glfArray(X).CdDeParaGp, Chr(34), Chr(34) & Chr(34)) & Chr(34) & "," & Str(Val(glfArray(X).DsDeParaSis)) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                End If
            Next X

            ' Finaliza Transação
            supCommitTrans()
        End If

        If glfIdTipoFormulario = EnumTipoDePara.EstadoCivil_EstadoCivil Then
            glbSQL = "DELETE from SisprevEstadoCivilxEstadoCivilGP"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            ' Finaliza Transação
            supCommitTrans()

            ' Inicializa Transação
            supBeginTrans()

            For X = 1 To GlfNume
                glfValorS = (glfArray(X).DsDeParaSis)

                ' Both sides are text here, so the row is skipped only when the SISPREV value is
                ' empty.
                If Not glfValorS = "" Then
                    glbSQL = "INSERT into SisprevEstadoCivilxEstadoCivilGP (CdEstadoCivilGP , InEstadoCivil ) "
                    ' Both codes are quoted with inner quotes doubled, so GP code 1 with S gives
                    ' Values ("1","S").
                    glbSQL = glbSQL & "Values (" & Chr(34) & Replace(glfArray(X).CdDeParaGp, Chr(34), Chr(34) & Chr(34)) & Chr(34) & "," & Chr(34) & Replace(glfArray(X).DsDeParaSis, Chr(34), Chr(34) & Chr(34)) & Chr(34) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                End If
            Next X

            ' Finaliza Transação
            supCommitTrans()
        End If

        If glfIdTipoFormulario = EnumTipoDePara.TipoEmpresaGP_Publica_privada Then
            glbSQL = "DELETE from SisprevTipoEmpresaGPPublicaPrivada"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            ' Finaliza Transação
            supCommitTrans()

            ' Inicializa Transação
            supBeginTrans()

            For X = 1 To GlfNume
                glfValorS = (glfArray(X).DsDeParaSis)

                ' Same as the marital status case. The SISPREV side is one of the letters offered
                ' by the value list set in Form_Load (U or I).
                If Not glfValorS = "" Then
                    glbSQL = "INSERT into SisprevTipoEmpresaGPPublicaPrivada (CdTipoEmpresaGP , InPublicoPrivada ) "
                    glbSQL = glbSQL & "Values (" & Chr(34) & Replace(glfArray(X).CdDeParaGp, Chr(34), Chr(34) & Chr(34)) & Chr(34) & "," & Chr(34) & Replace(glfArray(X).DsDeParaSis, Chr(34), Chr(34) & Chr(34)) & Chr(34) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                End If
            Next X

            ' Finaliza Transação
            supCommitTrans()
        End If

        ' On success Grava is disabled; clicking or entering the grid enables it again.
        Screen6.MousePointer = vbDefault
		sbbButtonBar.ButtonEnabled("Grava") = False
		
		Exit Sub
		
' Reached from a failing insert or any runtime error after On Error. The text shown comes from
' supRetornaErroTraduzido.
TrataErro: 
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Discards unsaved edits only when the user confirms, by clearing the grid and reloading
    ''' glfArray from the database.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            DoEvents6()

            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", vbYesNo + vbQuestion, 0) = vbYes Then
                trgDeParaPadrao.Clear()
                SubLimpa_form()
                SubLeitura()
            End If

            ' These lines also run when the user answers No, so the edits stay in glfArray and
            ' only the grid position is reset.
            trgDeParaPadrao.RowIndex = 0
            trgDeParaPadrao.Tag = Trim(Str6(trgDeParaPadrao.RowIndex))
            trgDeParaPadrao.RowIndex = 1
            trgDeParaPadrao.Refresh(0)

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Configures the grid for the chosen kind before any data is read, then calls SubLeitura and
    ''' sizes the grid to the array. Each branch sets the caption, the help numbers for the form and
    ''' the columns, and the drop-down list of column 2. In that list VListData holds the code and
    ''' VListText the "code - description" shown.
    ''' </summary>
    Private Sub Form_Load()

		
        Try
            Screen6.MousePointer = vbHourglass

            ajustaPropriedadesPadrao(Me)
	
	
            If glfIdTipoFormulario = EnumTipoDePara.Tipobeneficio_TipoAposentadoria Then
                Me.Caption = "De-Para Tipo de Benefício/Tipo de Aposentadoria"
                Me.HelpContextID = 630000

                trgDeParaPadrao.ColumnName(1) = "Tipo de Aposentadoria do GP"
                trgDeParaPadrao.ColumnName(2) = "Tipo de Benefício do SISPREV"

                ' Setting ColumnIndex before HelpContextID picks the column the help number
                ' applies to. The other branches do this for column 1 and then for column 2.
                trgDeParaPadrao.ColumnIndex = 2
                trgDeParaPadrao.HelpContextID = 630002
                trgDeParaPadrao.VListColumn = 2
                trgDeParaPadrao.VListStyle = 17
                trgDeParaPadrao.VListData(1) = "1"
                trgDeParaPadrao.VListText(1) = CStr(1) & " - Aposentadoria Compulsória"
                trgDeParaPadrao.VListData(2) = "2"
                trgDeParaPadrao.VListText(2) = CStr(2) & " - Aposentadoria por Idade"
                trgDeParaPadrao.VListData(3) = "3"
                trgDeParaPadrao.VListText(3) = CStr(3) & " - Aposentadoria por Invalidez"
                trgDeParaPadrao.VListData(4) = "4"
                trgDeParaPadrao.VListText(4) = CStr(4) & " - Aposentadoria por Tempo de Contribuição"
                ' The fifth list position carries code 7, so list positions and codes are not the
                ' same numbers.
                trgDeParaPadrao.VListData(5) = "7"
                trgDeParaPadrao.VListText(5) = CStr(7) & " - Pensão por Morte"

                trgDeParaPadrao.Refresh(0)

                ' Only this kind moves the grid to its last row before the Tab key is sent.
                Call supTGPosicionaUltimaLinha(trgDeParaPadrao)

                Call modRotinas.SendKeys("{TAB}", False)

            End If

            If glfIdTipoFormulario = EnumTipoDePara.Parentesco_RelacaoDependencia Then
                Me.Caption = "De-Para Parentesco/Relação de Dependência"
                Me.HelpContextID = 631000

                trgDeParaPadrao.ColumnName(1) = "Relação de Dependência GP"
                trgDeParaPadrao.ColumnName(2) = "Parentesco do SISPREV"

                trgDeParaPadrao.ColumnIndex = 1
                trgDeParaPadrao.HelpContextID = 631001

                trgDeParaPadrao.ColumnIndex = 2
                trgDeParaPadrao.HelpContextID = 631002

                trgDeParaPadrao.VListColumn = 2
                trgDeParaPadrao.VListStyle = 17
                trgDeParaPadrao.VListData(1) = "1"
                trgDeParaPadrao.VListText(1) = CStr(1) & " - Cônjugue"
                trgDeParaPadrao.VListData(2) = "2"
                trgDeParaPadrao.VListText(2) = CStr(2) & " - Filho(a)"
                trgDeParaPadrao.VListData(3) = "3"
                trgDeParaPadrao.VListText(3) = CStr(3) & " - Pai / Mãe"
                trgDeParaPadrao.VListData(4) = "4"
                trgDeParaPadrao.VListText(4) = CStr(4) & " - Irmão(ã)"
                trgDeParaPadrao.VListData(5) = "5"
                trgDeParaPadrao.VListText(5) = CStr(5) & " - Designado"
                trgDeParaPadrao.VListData(6) = "6"
                trgDeParaPadrao.VListText(6) = CStr(6) & " - Companheiro(a)"
                trgDeParaPadrao.VListData(7) = "7"
                trgDeParaPadrao.VListText(7) = CStr(7) & " - Ex-Cônjuge"
                trgDeParaPadrao.VListData(8) = "8"
                trgDeParaPadrao.VListText(8) = CStr(8) & " - Menor sob Guarda"
                ' Outros is coded 0. Grava keeps it because the Parentesco branch tests for an
                ' empty string, not for zero.
                trgDeParaPadrao.VListData(9) = "0"
                trgDeParaPadrao.VListText(9) = CStr(0) & " - Outros"

                trgDeParaPadrao.Refresh(0)

                Call modRotinas.SendKeys("{TAB}", False)

            End If

            If glfIdTipoFormulario = EnumTipoDePara.TipoPagamento_ModalidadePagamento Then
                Me.Caption = "De-Para Tipo de Pagamento/Modalidade de Pagamento"
                Me.HelpContextID = 632000

                trgDeParaPadrao.ColumnName(1) = "Modalidade de Pagamento GP"
                trgDeParaPadrao.ColumnName(2) = "Tipo de Pagamento do SISPREV"

                trgDeParaPadrao.ColumnIndex = 1
                trgDeParaPadrao.HelpContextID = 632001

                trgDeParaPadrao.ColumnIndex = 2
                trgDeParaPadrao.HelpContextID = 632002

                trgDeParaPadrao.VListColumn = 2
                trgDeParaPadrao.VListStyle = 17
                trgDeParaPadrao.VListData(1) = "1"
                trgDeParaPadrao.VListText(1) = CStr(1) & " - Credito em Conta"
                trgDeParaPadrao.VListData(2) = "2"
                trgDeParaPadrao.VListText(2) = CStr(2) & " - Cheque Pagamento"
                trgDeParaPadrao.VListData(3) = "3"
                trgDeParaPadrao.VListText(3) = CStr(3) & " - DOC"
                trgDeParaPadrao.VListData(4) = "4"
                trgDeParaPadrao.VListText(4) = CStr(4) & " - Cartão Salário"

                trgDeParaPadrao.Refresh(0)

                Call modRotinas.SendKeys("{TAB}", False)
            End If

            If glfIdTipoFormulario = EnumTipoDePara.SituacaoContrato_IdentificadorCategoria Then
                Me.Caption = "De-Para Situação do Contrato/Identificador de Categoria"

                trgDeParaPadrao.ColumnName(1) = "Situação do Contrato GP"
                trgDeParaPadrao.ColumnName(2) = "Identificador de Categoria do SISPREV"

                Me.HelpContextID = 633000

                trgDeParaPadrao.ColumnIndex = 1
                trgDeParaPadrao.HelpContextID = 633001

                trgDeParaPadrao.ColumnIndex = 2
                trgDeParaPadrao.HelpContextID = 633002

                ' Only this kind builds its list from the database. Each
                ' SisprevIdentificadorCategoria row becomes list entry X, counted from 1, so the
                ' list has one entry per table row.
                glbSQL = "Select * from SisprevIdentificadorCategoria"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, snpWork) Then
                    Exit Sub
                End If
                snpWork.MoveFirst()

                Dim X As Short

                X = 1
                Do While Not snpWork.EOF

                    trgDeParaPadrao.VListColumn = 2
                    trgDeParaPadrao.VListStyle = 17
                    trgDeParaPadrao.VListData(X) = CStr(snpWork("cdIdentificadorCategoria").Value)
                    trgDeParaPadrao.VListText(X) = CStr(snpWork("cdIdentificadorCategoria").Value & " - " & snpWork("dsIdentificadorCategoria").Value)
                    X = X + 1
                    snpWork.MoveNext()
                Loop

                snpWork.Close()

            End If

            If glfIdTipoFormulario = EnumTipoDePara.EstadoCivil_EstadoCivil Then
                Me.Caption = "De-Para Estado Civil GP/Estado Civil"

                trgDeParaPadrao.ColumnName(1) = "Estado Civil GP"
                trgDeParaPadrao.ColumnName(2) = "Estado Civil do SISPREV"

                Me.HelpContextID = 638000

                trgDeParaPadrao.ColumnIndex = 1
                trgDeParaPadrao.HelpContextID = 638001

                trgDeParaPadrao.ColumnIndex = 2
                trgDeParaPadrao.HelpContextID = 638002

                trgDeParaPadrao.VListColumn = 2
                trgDeParaPadrao.VListStyle = 17
                ' These are letter codes; Grava writes them quoted into InEstadoCivil.
                trgDeParaPadrao.VListData(1) = "S"
                trgDeParaPadrao.VListText(1) = CStr("S") & " - Solteiro"
                trgDeParaPadrao.VListData(2) = "C"
                trgDeParaPadrao.VListText(2) = CStr("C") & " - Casado"
                trgDeParaPadrao.VListData(3) = "V"
                trgDeParaPadrao.VListText(3) = CStr("V") & " - Viuvo"
                trgDeParaPadrao.VListData(4) = "O"
                trgDeParaPadrao.VListText(4) = CStr("O") & " - Outros"

                trgDeParaPadrao.Refresh(0)

                Call modRotinas.SendKeys("{TAB}", False)

            End If

            If glfIdTipoFormulario = EnumTipoDePara.TipoEmpresaGP_Publica_privada Then
                Me.Caption = "De-Para Tipo de Empresa GP / Pública/Privada"

                trgDeParaPadrao.ColumnName(1) = "Tipo de Empresa GP"
                trgDeParaPadrao.ColumnName(2) = "Pública / Privada"

                Me.HelpContextID = 639000

                trgDeParaPadrao.ColumnIndex = 1
                trgDeParaPadrao.HelpContextID = 639001

                trgDeParaPadrao.ColumnIndex = 2
                trgDeParaPadrao.HelpContextID = 639002

                trgDeParaPadrao.VListColumn = 2
                trgDeParaPadrao.VListStyle = 17
                trgDeParaPadrao.VListData(1) = "U"
                trgDeParaPadrao.VListText(1) = CStr("U") & " - Pública"
                trgDeParaPadrao.VListData(2) = "I"
                trgDeParaPadrao.VListText(2) = CStr("I") & " - Privada"

                trgDeParaPadrao.Refresh(0)

                Call modRotinas.SendKeys("{TAB}", False)

            End If

            ' Loading has to precede the next line, since Rows is taken from the upper bound of
            ' the array SubLeitura builds. For example, five GP codes give glfArray(0 To 5) and
            ' Rows = 5.
            SubLeitura()

            trgDeParaPadrao.Rows = UBound6(glfArray, 1)
            trgDeParaPadrao.Refresh(0)

            ' The category kind starts on row 1, and every other kind starts on row 0.
            If glfIdTipoFormulario = EnumTipoDePara.SituacaoContrato_IdentificadorCategoria Then
                trgDeParaPadrao.RowIndex = 1
            Else
                trgDeParaPadrao.RowIndex = 0
            End If

            ' Reasserts column 2 as the value-list column after the data is loaded.
            trgDeParaPadrao.VListColumn = 2
            trgDeParaPadrao.VListStyle = 17

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    ''' <summary>
    ''' Rebuilds glfArray for the current kind and resizes the grid. For each GP code it stores the
    ''' "code - description" text and the bare code, then looks up the mapping table by that code
    ''' and stores the SISPREV code found there, or an empty string. ReDim runs without Preserve, so
    ''' unsaved grid edits are dropped on every reload.
    ''' </summary>
    Private Sub SubLeitura()

        Dim Sndrd As VBLibrary.DAORecordset
        Dim sndrd1 As VBLibrary.DAORecordset
        Dim sndrd2 As VBLibrary.DAORecordset

        ' Both buttons start from the permission helpers on every reload.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        If glfIdTipoFormulario = EnumTipoDePara.Tipobeneficio_TipoAposentadoria Then
            ' Primeira Coluna Percorre GP e Seeleciona Descricao
            ' Segunda Coluna Percorre Sisprev
            glbSQL = "Select * from TipoAposentadoria"

            ' Outer list of GP retirement types. For each row, the same table is queried again by
            ' code to get its description.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, sndrd2) Then
                Exit Sub
            End If

            ' When the query returns no rows, GlfNume keeps its previous value (0 on first use),
            ' and the array is sized from that value.
            If Not sndrd2.EOF Then GlfNume = sndrd2.RecordCount

            ReDim glfArray(GlfNume)
            sndrd2.MoveFirst()
            
            ' Slots are filled from 1, in the order the outer recordset returns its rows.
            glfContador = 1

            Do While Not sndrd2.EOF

                glbSQL = "Select * from TipoAposentadoria Where CdTipoAposentadoria = " & sndrd2("CdTipoAposentadoria").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, Sndrd) Then
                    Exit Sub
                End If
                ' If the re-query finds nothing, the row shows an empty description, CdDeParaGp
                ' stays unset and the mapping lookup below is skipped.
                If Sndrd.EOF Then
                    glfArray(glfContador).DsDeParaGp = ""
                Else
                    glfArray(glfContador).DsDeParaGp = CStr(Sndrd("CdTipoAposentadoria").Value & " - " & Sndrd("DsTipoAposentadoria").Value)
                    glfArray(glfContador).CdDeParaGp = CStr(Sndrd("CdTipoAposentadoria").Value)

                End If
                ' SISPREV
                If Not Sndrd.EOF Then
                    ' Looks for a saved SISPREV benefit type for this GP code. A failed query or
                    ' no match leaves column 2 empty.
                    glbSQL = "Select * from SisprevTipoBenefxTipoAposentadoriaGP Where cdTipoAposentadoriaGP = " & Sndrd("CdTipoAposentadoria").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, snpWork1) Then
                        glfArray(glfContador).DsDeParaSis = ""
                    Else

                        If snpWork1.EOF Then
                            glfArray(glfContador).DsDeParaSis = ""
                        Else
                            glfArray(glfContador).DsDeParaSis = CStr(snpWork1("CdTipoBeneficio").Value)
                        End If

                    End If
                    snpWork1.Close()
                End If
                sndrd2.MoveNext()

                ' The counter advances for every outer row, even one whose re-query came back
                ' empty, so array order follows outer row order.
                glfContador += 1
            Loop

            ' Rows equals the array's upper bound, which is the record count. For example, 3 types
            ' give glfArray(0 To 3) and Rows = 3.
            trgDeParaPadrao.Rows = UBound6(glfArray, 1)
            trgDeParaPadrao.Refresh(0)

        End If


        ' Same pattern over GrauDependencia. Here the mapping lookup runs even when the re-query
        ' finds nothing, keyed by the outer row's code.
        If glfIdTipoFormulario = EnumTipoDePara.Parentesco_RelacaoDependencia Then
            ' Primeira Coluna Percorre GP e Seleciona Descricao
            ' Segunda Coluna Percorre Sisprev
            glbSQL = "Select * from GrauDependencia"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, Sndrd) Then
                Exit Sub
            End If

            If Not Sndrd.EOF Then GlfNume = Sndrd.RecordCount

            ReDim glfArray(GlfNume)
            Sndrd.MoveFirst()

            glfContador = 1

            Do While Not Sndrd.EOF

                glbSQL = "Select * from GrauDependencia Where CdGrauDependencia = " & Sndrd("cdGrauDependencia").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, snpWork1) Then
                    Exit Sub
                End If
                If snpWork1.EOF Then
                    glfArray(glfContador).DsDeParaGp = ""
                Else
                    glfArray(glfContador).DsDeParaGp = CStr(snpWork1("cdGrauDependencia").Value & " - " & snpWork1("DsGrauDependencia").Value)
                    glfArray(glfContador).CdDeParaGp = CStr(snpWork1("cdGrauDependencia").Value)
                End If
                

                ' The lookup uses the outer recordset's code, not the re-queried one.
                glbSQL = "Select * from SisprevParentescoxRelacaoDependenciaGP Where cdGrauDependenciaGP = " & Sndrd("cdGrauDependencia").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, sndrd1) Then
                    glfArray(glfContador).DsDeParaSis = ""
                Else

                    If sndrd1.EOF Then
                        glfArray(glfContador).DsDeParaSis = ""
                    Else
                        glfArray(glfContador).DsDeParaSis = CStr(sndrd1("cdParentesco").Value)
                    End If

                End If
                sndrd1.Close()

                Sndrd.MoveNext()

                glfContador += 1
            Loop
            Sndrd.Close()

            trgDeParaPadrao.Rows = UBound6(glfArray, 1)
            trgDeParaPadrao.Refresh(0)

        End If

        ' The GP side is a fixed list of three modalities, B, C and D, not a table. GlfNume is set
        ' to 3 so Grava walks exactly these rows.
        If glfIdTipoFormulario = EnumTipoDePara.TipoPagamento_ModalidadePagamento Then
            ReDim glfArray(3)
            GlfNume = 3
            glfContador = 1

            glfArray(1).DsDeParaGp = "B - Crédito Bancário"
            glfArray(1).CdDeParaGp = "B"
            glfArray(2).DsDeParaGp = "C - Cheque Pagamento"
            glfArray(2).CdDeParaGp = "C"
            glfArray(3).DsDeParaGp = "D - Dinheiro"
            glfArray(3).CdDeParaGp = "D"

            ' Recupera Tipo de PAgamento Sisprev
            glbSQL = "Select * from SisprevTipoPagamentoxModalidadePagamentoGP where CdModalidadePagamentoGP = 'B' "

            ' Each modality is looked up on its own. A match stores its cdTipoPagamento in column
            ' 2. With no match DsDeParaSis stays unset, Fetch shows it blank, and Grava's Val test
            ' treats it as zero and skips it.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, Sndrd) Then
                Exit Sub
            End If

            If Not Sndrd.EOF Then
                glfArray(1).DsDeParaGp = "B - Crédito Bancário"
                glfArray(1).CdDeParaGp = "B"
                glfArray(1).DsDeParaSis = (Sndrd("cdTipoPagamento").Value)
            End If
            Sndrd.Close()

            ' Recupera Tipo de PAgamento Sisprev
            glbSQL = "Select * from SisprevTipoPagamentoxModalidadePagamentoGP where CdModalidadePagamentoGP = 'C' "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, Sndrd) Then
                Exit Sub
            End If

            If Not Sndrd.EOF Then
                glfArray(2).DsDeParaGp = "C - Cheque Pagamento"
                glfArray(2).CdDeParaGp = "C"
                glfArray(2).DsDeParaSis = (Sndrd("cdTipoPagamento").Value)
            End If
            Sndrd.Close()

            ' Recupera Tipo de PAgamento Sisprev
            glbSQL = "Select * from SisprevTipoPagamentoxModalidadePagamentoGP where CdModalidadePagamentoGP = 'D' "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, Sndrd) Then
                Exit Sub
            End If
            
            If Not Sndrd.EOF Then
                glfArray(3).DsDeParaGp = "D - Dinheiro"
                glfArray(3).CdDeParaGp = "D"
                glfArray(3).DsDeParaSis = (Sndrd("cdTipoPagamento").Value)
            End If
            Sndrd.Close()

            trgDeParaPadrao.Rows = UBound6(glfArray, 1)
            trgDeParaPadrao.Refresh(0)

        End If

        ' Same pattern as parentesco, over SituacaoContrato and SisprevSitContrxIdentCat. The
        ' category code is stored without CStr.
        If glfIdTipoFormulario = EnumTipoDePara.SituacaoContrato_IdentificadorCategoria Then
            ' Primeira Coluna Percorre GP e Seleciona Descricao
            ' Segunda Coluna Percorre Sisprev
            glbSQL = "Select * from SituacaoContrato"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, Sndrd) Then
                Exit Sub
            End If

            If Not Sndrd.EOF Then GlfNume = Sndrd.RecordCount

            ReDim glfArray(GlfNume)
            Sndrd.MoveFirst()

            glfContador = 1

            Do While Not Sndrd.EOF

                glbSQL = "Select * from SituacaoContrato Where CdSituacaoContrato = " & Sndrd("CdSituacaoContrato").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, snpWork1) Then
                    Exit Sub
                End If
                If snpWork1.EOF Then
                    glfArray(glfContador).DsDeParaGp = ""
                Else
                    glfArray(glfContador).DsDeParaGp = CStr(snpWork1("CdSituacaoContrato").Value & " - " & snpWork1("DsSituacaoContrato").Value)
                    glfArray(glfContador).CdDeParaGp = CStr(snpWork1("CdSituacaoContrato").Value)
                End If
                

                glbSQL = "Select * from SisprevSitContrxIdentCat Where cdSituacaoContrato = " & Sndrd("CdSituacaoContrato").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, sndrd1) Then
                    glfArray(glfContador).DsDeParaSis = ""
                Else

                    If sndrd1.EOF Then
                        glfArray(glfContador).DsDeParaSis = ""
                    Else
                        glfArray(glfContador).DsDeParaSis = (sndrd1("cdIdentificadorCategoria").Value)
                    End If

                End If
                sndrd1.Close()

                Sndrd.MoveNext()

                glfContador += 1
            Loop
            Sndrd.Close()

            trgDeParaPadrao.Rows = UBound6(glfArray, 1)
            trgDeParaPadrao.Refresh(0)
        End If


        'ESTADO CIVIL
        If glfIdTipoFormulario = EnumTipoDePara.EstadoCivil_EstadoCivil Then
            ' Primeira Coluna Percorre GP e Seleciona Descricao
            ' Segunda Coluna Percorre Sisprev
            glbSQL = "Select * from EstadoCivil"

            ' Recupera Estado Civil
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, Sndrd) Then
                Exit Sub
            End If

            ' The marital status loop mirrors parentesco and stores the InEstadoCivil letter from
            ' SisprevEstadoCivilxEstadoCivilGP as the SISPREV value.
            If Not Sndrd.EOF Then GlfNume = Sndrd.RecordCount

            ReDim glfArray(GlfNume)
            Sndrd.MoveFirst()

            glfContador = 1

            Do While Not Sndrd.EOF

                glbSQL = "Select * from EstadoCivil Where cdEstadoCivil = " & Sndrd("cdEstadoCivil").Value

                ' Recupera Estado Civil
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, snpWork1) Then
                    Exit Sub
                End If
                If snpWork1.EOF Then
                    glfArray(glfContador).DsDeParaGp = ""
                Else
                    glfArray(glfContador).DsDeParaGp = CStr(snpWork1("cdEstadoCivil").Value & " - " & snpWork1("DSEstadoCivil").Value)
                    glfArray(glfContador).CdDeParaGp = CStr(snpWork1("cdEstadoCivil").Value)
                End If


                glbSQL = "Select * from SisprevEstadoCivilxEstadoCivilGP Where cdEstadoCivilGP = " & Sndrd("cdEstadoCivil").Value


                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, sndrd1) Then
                    glfArray(glfContador).DsDeParaSis = ""
                Else

                    If sndrd1.EOF Then
                        glfArray(glfContador).DsDeParaSis = ""
                    Else
                        glfArray(glfContador).DsDeParaSis = (sndrd1("inEstadoCivil").Value)
                    End If

                End If
                sndrd1.Close()

                Sndrd.MoveNext()

                glfContador += 1
            Loop
            Sndrd.Close()

            trgDeParaPadrao.Rows = UBound6(glfArray, 1)
            trgDeParaPadrao.Refresh(0)
        End If


        ' Unlike the other kinds, a failed first query skips the block instead of leaving the sub,
        ' so the array and the grid keep their previous contents.
        If glfIdTipoFormulario = EnumTipoDePara.TipoEmpresaGP_Publica_privada Then
            ' Primeira Coluna Percorre GP e Seleciona Descricao
            ' Segunda Coluna Percorre Sisprev
            glbSQL = "Select * from TipoEmpresa"

            ' Recupera Tipo de Empresa
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, Sndrd)) = 0 Then


                ' The condition above is true when supCreateRecordset succeeds: Not turns True
                ' into False, and False compares equal to 0.
                If Not Sndrd.EOF Then GlfNume = Sndrd.RecordCount

                ReDim glfArray(GlfNume)
                Sndrd.MoveFirst()

                glfContador = 1

                Do While Not Sndrd.EOF

                    glbSQL = "Select * from TipoEmpresa Where cdTipoEmpresa = " & Sndrd("CdTipoEmpresa").Value

                    ' Recupera Tipo de Empresa
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, snpWork1) Then
                        Exit Sub
                    End If
                    If snpWork1.EOF Then
                        glfArray(glfContador).DsDeParaGp = ""
                    Else
                        glfArray(glfContador).DsDeParaGp = CStr(snpWork1("CdTipoEmpresa").Value & " - " & snpWork1("DsTipoEmpresa").Value)
                        glfArray(glfContador).CdDeParaGp = CStr(snpWork1("CdTipoEmpresa").Value)
                    End If


                    glbSQL = "Select * from SisprevTipoEmpresaGPPublicaPrivada Where CdTipoEmpresaGP = " & Sndrd("CdTipoEmpresa").Value

                    ' Recupera Tipo de Empresa
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpReadOnly, glbPlataforma, sndrd1) Then
                        glfArray(glfContador).DsDeParaSis = ""
                    Else

                        If sndrd1.EOF Then
                            glfArray(glfContador).DsDeParaSis = ""
                        Else
                            glfArray(glfContador).DsDeParaSis = (sndrd1("inPublicoPrivada").Value)
                        End If

                    End If
                    sndrd1.Close()

                    Sndrd.MoveNext()

                    glfContador += 1
                Loop

                Sndrd.Close()

                trgDeParaPadrao.Rows = UBound6(glfArray, 1)
                trgDeParaPadrao.Refresh(0)
            End If


        End If
    End Sub

    ''' <summary>
    ''' Reloads through SubLeitura inside its own handler, so a failed reload is reported here and
    ''' does not reach the caller.
    ''' </summary>
    Private Sub SubLimpa_form()
        '  rotina de LIMPA 
        Try
            SubLeitura()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
	
	''' <summary>
	''' A click moves the cursor to column 2, the column whose value Grava saves, and enables Exclui
	''' and Grava. Both buttons still check authorization when they are pressed.
	''' </summary>
	Private Sub trgDeParaPadrao_Click() Handles trgDeParaPadrao.Click
        Try
            trgDeParaPadrao.ColumnIndex = 2

            sbbButtonBar.ButtonEnabled("Exclui") = True
            sbbButtonBar.ButtonEnabled("Grava") = True
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Switches the help context as the cursor moves between columns, for the first three kinds
    ''' only. The other kinds keep the context last set in Form_Load.
    ''' </summary>
    Private Sub trgDeParaPadrao_ColumnChange() Handles trgDeParaPadrao.ColumnChange

        Try
            If glfIdTipoFormulario = EnumTipoDePara.Tipobeneficio_TipoAposentadoria Then
                Select Case trgDeParaPadrao.ColumnIndex


                    Case 1
                        trgDeParaPadrao.HelpContextID = 630001

                    Case 2
                        trgDeParaPadrao.HelpContextID = 630002
                End Select
            End If

            If glfIdTipoFormulario = EnumTipoDePara.Parentesco_RelacaoDependencia Then
                Select Case trgDeParaPadrao.ColumnIndex
                    Case 1
                        trgDeParaPadrao.HelpContextID = 631001

                    Case 2
                        trgDeParaPadrao.HelpContextID = 631002
                End Select
            End If

            If glfIdTipoFormulario = EnumTipoDePara.TipoPagamento_ModalidadePagamento Then
                Select Case trgDeParaPadrao.ColumnIndex
                    Case 1
                        trgDeParaPadrao.HelpContextID = 632001

                    Case 2
                        trgDeParaPadrao.HelpContextID = 632002
                End Select
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies cell text on demand. Column 1 shows the trimmed GP description and column 2 the raw
    ''' SISPREV code, both read from glfArray at the same index as the grid row.
    ''' </summary>
    Private Sub trgDeParaPadrao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDeParaPadrao.Fetch
        ' Evento que controla as colunas da Grid
        Try
            Select Case col
                Case 1

                    Value = Trim(glfArray(Row).DsDeParaGp)

                Case 2

                    Value = (glfArray(Row).DsDeParaSis)

            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' The tooltip always shows the row's GP description, whatever the column.
    ''' </summary>
    Private Sub trgDeParaPadrao_FetchToolTip(Row As Integer, col As Short, ColumnText As String, ByRef Value As String) Handles trgDeParaPadrao.FetchToolTip
		Try
			
			Value = glfArray(Row).DsDeParaGp
			
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
		
	End Sub
	
    ''' <summary>
    ''' Entering the grid enables both buttons, the same as a click.
    ''' </summary>
    Private Sub trgDeParaPadrao_Enter() Handles trgDeParaPadrao.Enter
        Try
            sbbButtonBar.ButtonEnabled("Exclui") = True
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
	End Sub

    ''' <summary>
    ''' When supTGLostFocus returns 1 for the grid, supVoltaCampo is called on it.
    ''' </summary>
    Private Sub trgDeParaPadrao_Leave() Handles trgDeParaPadrao.Leave
        Try
            If supTGLostFocus(trgDeParaPadrao) = 1 Then
                supVoltaCampo(trgDeParaPadrao)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
	End Sub
	
    ''' <summary>
    ''' Copies an accepted edit into glfArray so that Fetch returns it and Grava saves it. If
    ''' supValidaCampo rejects the grid, the edit is not stored. Column 1 edits change only the
    ''' displayed DsDeParaGp, since Grava keys each row by CdDeParaGp.
    ''' </summary>
    Private Sub trgDeParaPadrao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDeParaPadrao.CellValidate

        Try
            If Not supValidaCampo(trgDeParaPadrao) Then
                Exit Sub
            End If
            
            Select Case col
                Case 1

                    glfArray(Row).DsDeParaGp = Value

                Case 2

                    glfArray(Row).DsDeParaSis = Value
                 
            End Select


            ' Refreshing lets the grid redisplay the value now held in glfArray.
            trgDeParaPadrao.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


End Class
