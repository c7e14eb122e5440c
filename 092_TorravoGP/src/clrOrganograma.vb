' Drives the organogram maintenance form. It reads an Organograma row and its Nivel rows into the
' glfNivel array shown in the trgNivel grid, checks edits in the control Leave and grid events,
' and writes everything back inside one transaction on Grava or removes it on Exclui. The level
' mask is typed with "9" and "." but stored with "#" and ".", and each level's part of it is cut
' out by the mask builders, which return their result through the shared glfNovoTexto. The loop
' counter glfContador is shared across methods, and MontaMascaranoGrid depends on its current
' value. When RetornaSiglaUFEmpresa returns "SC", an ITriggerTCE object handles an extra grid
' column through the locParametrosTCE container, and Form_Load must add that container's fields
' before any trigger call.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Dominio

''' <summary>
''' Inherits the form plumbing from SUControlador and reaches the form itself through MyBase.Form.
''' </summary>
Public Class clrOrganograma
	Inherits SUControlador

	''' <summary>
	''' Loop counter shared by Grava, Imprime, LeNivel and PreparaMascara. MontaMascaranoGrid reads
	''' it as the level whose mask part to build, so it must hold the current level whenever that
	''' method runs.
	''' </summary>
	Private glfContador As Short
	''' <summary>
	''' Indicator code captured when TestaLido loads a record. Grava compares it with the field to
	''' detect a change, and both Grava and Exclui pass it to ExcluiPermissaoPorIndicadorFuncional.
	''' </summary>
	Private glfIndicadorFuncionalANT As Short
	''' <summary>
	''' Number of levels the grid should show; PreparaMascara sizes glfNivel to it.
	''' </summary>
	Private glfNrNivel As Short
	''' <summary>
	''' Receives the value supTiraMascara leaves in it in TxtMascara_Leave, and is then copied into
	''' glfNrNivel.
	''' </summary>
	Private glfRetorno As Short
	''' <summary>
	''' Scratch output of the mask conversion loops and the mask builders; callers read it right
	''' after each builder returns.
	''' </summary>
	Private glfNovoTexto As String = ""
	''' <summary>
	''' Mask text as it was on entering txtMascara, so that TxtMascara_Leave rebuilds the levels
	''' only when the text changed.
	''' </summary>
	Private glfMascaraAnterior As String = ""
    ''' <summary>
    ''' Level rows with index 0 unused. Levels live in positions 1 to UBound, so ReDim glfNivel(0)
    ''' means no levels, and the grid row count is set to UBound.
    ''' </summary>
    Private glfNivel() As typNivel ' grid de níveis
    ''' <summary>
    ''' Created only when RetornaSiglaUFEmpresa returns "SC". Every TCE helper except
    ''' ValidarValorCampoParametrizacaoTCE checks glfPossueCampoCostumizadoTCE before using it.
    ''' </summary>
    Private glfTriggerTCE As ITriggerTCE
    ''' <summary>
    ''' Backing field for locParametrosTCE, which creates it on first read.
    ''' </summary>
    Private glfParametrosTCE_lazy As clsContainer
    ''' <summary>
    ''' True only after FactoryTriggerTCE_Initialize has created the trigger; it gates the TCE
    ''' column and the TCE helpers.
    ''' </summary>
    Private glfPossueCampoCostumizadoTCE As Boolean

    ''' <summary>
    ''' Shown by trgNivel_CellValidate when the trigger's Critica rejects a value typed into column
    ''' 4.
    ''' </summary>
    Const CONST_MENSAGEM_ERRO_TCE As String = "É permitido apenas um nível como parametrização por UG. Caso deseje que este nível seja usado na parametrização, alterar os valores dos demais níveis para não."
    ''' <summary>
    ''' Yes/No question asked in Grava when ChecarOuveAlteracaoNaParametrizacaoExisteTCE returns
    ''' True; answering No abandons the save.
    ''' </summary>
    Const CONST_MENSAGEM_ALTERCAO_PARAMETRIZACAO_TCE As String = "Verificamos que já há parametrização de UG para outro Nível deste Organograma, caso prossiga será necessário realizar uma nova parametrização. Deseja prosseguir?"

    ''' <summary>
    ''' Creates the container on first read, so Form_Load can add fields without assigning it first.
    ''' Later reads return the same instance, and each TCE helper sets fields on it by name before
    ''' calling the trigger.
    ''' </summary>
    Private Property locParametrosTCE As clsContainer
        Get
            If glfParametrosTCE_lazy Is Nothing Then
                glfParametrosTCE_lazy = New clsContainer
            End If
            Return glfParametrosTCE_lazy
        End Get
        Set(value As clsContainer)
            glfParametrosTCE_lazy = value
        End Set
    End Property

#Region "Funções Locais"

    ''' <summary>
    ''' Deletes the user permissions for an indicator only when no other organogram uses that
    ''' indicator; if another one does, nothing is deleted. It returns False only when one of the
    ''' queries fails, so callers can roll back, and the Finally closes the read recordset whichever
    ''' branch runs.
    ''' </summary>
    Private Function ExcluiPermissaoPorIndicadorFuncional(ByVal ParOrganograma As Short, ByVal parIndicadorFuncional As Short) As Boolean
        Dim rs As DAORecordSet
        ExcluiPermissaoPorIndicadorFuncional = False
        Try
            If Not supCreateRecordset("Select cdOrganograma From Organograma Where cdOrganograma <> " & ParOrganograma & " And cdIndicadorFuncional = " & parIndicadorFuncional, _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Function
            ' EOF means no other organogram shares the indicator, so its
            ' USUARIO_INDICADOR_FUNCIONAL rows can be removed.
            If rs.EOF Then
                If Not supCreateRecordset("DELETE * FROM USUARIO_INDICADOR_FUNCIONAL Where CD_INDICADOR = " & parIndicadorFuncional, _
                                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetUpdate, glbPlataforma) Then Exit Function
            End If
            ExcluiPermissaoPorIndicadorFuncional = True
        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns True when any ICTIPO row names the code in mskcdOrganograma as its accounting
    ''' organogram. It returns False on an empty result or when the query fails.
    ''' </summary>
    Public Function funPossuiOrganogramaIntegracaoContabil() As Boolean

        Dim rs As DAORecordSet

        funPossuiOrganogramaIntegracaoContabil = False

        Try

            If Not supCreateRecordset("SELECT * FROM ICTIPO WHERE cdOrganogramaContabil =" & Val(mskcdOrganograma.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Function

            funPossuiOrganogramaIntegracaoContabil = Not rs.EOF

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try
    End Function
	''' <summary>
	''' Returns the highest cdNivel of the given organogram by reading the first row of a descending
	''' sort. It returns 0 when the organogram has no levels or the query fails.
	''' </summary>
	Public Function FunUltimoNivel(ParOrganograma As Short) As Short

        Dim rs As DAORecordSet

        FunUltimoNivel = 0

        Try

            If Not supCreateRecordset(String.Format("SELECT cdNivel FROM Nivel WHERE cdOrganograma = {0} ORDER BY cdNivel DESC", ParOrganograma), _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then
                FunUltimoNivel = 0
                Exit Function
            End If

            If Not rs.EOF Then
                FunUltimoNivel = rs("cdNivel").Value
            End If

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try
    End Function
    Private Function ProcuraDataPrincipalAte(ByVal parDataDe As String) As String

        ' esta função retorna a data principal até da data principal de informada (neste caso 
        ' a data que será buscada é o primeiro principal seguinte a esta data) para que seja
        ' possível saber em que competencia o organograma principal anterior deixou de ser
        ' principal. o resultado pode ser tanto a última competência da folha ou um valor 
        ' computado a partir do primeiro principal - 1 mês 
        ' para detectar tal evento basta verificar se o retorno tem o mesmo resultado de "glbDtRef"

        Dim rs As DAORecordSet

        ' The result starts as glbDtRef and is replaced only when a later principal start exists.
        ' If the next principal begins in month M, the result is one month before that start, the
        ' last month the earlier principal held.
        ProcuraDataPrincipalAte = glbDtRef

        Try

            ' procura pela menor data acima da parDataDe

            If Not supConsultaSQL("Select top 1 DT_INICIO_PRINCIPAL from ORGANOGRAMA " & _
                                  String.Format(" Where DT_INICIO_PRINCIPAL > #{0}# Order By DT_INICIO_PRINCIPAL", VB6Methods.Format6(parDataDe, "mm/dd/yyyy", 0, 0)), 0, glbDatabaseEmpresaODBC, rs) Then
                ' A failed query keeps glbDtRef, which is the same result as finding no later
                ' principal.
                ProcuraDataPrincipalAte = glbDtRef
                Exit Function
            End If

            ' Only the earliest start strictly after parDataDe is read. The date literal is
            ' written month first between # signs.
            If Not rs.EOF Then
                ' A null start date is skipped, which leaves glbDtRef as the result.
                If Not IsNull(rs("DT_INICIO_PRINCIPAL").Value) Then
                    ProcuraDataPrincipalAte = VB6VariantMethods.DateAdd6("m", -1, rs("DT_INICIO_PRINCIPAL").Value)
                End If
            End If

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try

    End Function
	''' <summary>
	''' Returns True when an organogram other than parcdOrganograma already starts being principal
	''' on exactly parDataDe. Because its own code is excluded, a record can keep its own start when
	''' it is edited again.
	''' </summary>
	Private Function ExisteDataPrincipal(ByVal parcdOrganograma As Short, ByVal parDataDe As String) As Boolean

        ' esta função verifica se há um organograma principal que tenha a data inicial mapcada pela parDataDe

        Dim rs As DAORecordSet

        ExisteDataPrincipal = False

        Try

            If Not supConsultaSQL("Select DT_INICIO_PRINCIPAL From ORGANOGRAMA " & _
                                    " Where DT_INICIO_PRINCIPAL = #" & VB6Methods.Format6(parDataDe, "mm/dd/yyyy", 0, 0) & "#" & _
                                    " And cdOrganograma <> " & parcdOrganograma, 0, glbDatabaseEmpresaODBC, rs) Then Exit Function

            If Not rs.EOF Then
                ExisteDataPrincipal = True
            End If

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try

    End Function
	''' <summary>
	''' On leaving the checkbox, a principal organogram is forced to link all locations and that box
	''' is locked. Unchecking unlocks the box without changing its value.
	''' </summary>
	Public Sub chkPrincipal_Leave()

        Try

            If Not supValidaCampo(chkPrincipal) Then Exit Sub

            If chkPrincipal.Checked Then

                chkVincularTodosLocais.Checked = True
                chkVincularTodosLocais.Enabled = False

                ' se a data de início da principal é pedida e não foi preenchida, grava na tabela a competência atual
                ' porém, se já há uma outra que comece na mesma data, então o preenchimento automático não é realizado

                If mskDtPrincipalDe.Text = "" Then
                    If Not ExisteDataPrincipal(mskcdOrganograma.Text, glbDtRef) Then
                        ' Only the month and year of glbDtRef are shown; the day is added back as
                        ' 01 when the value is validated or saved.
                        mskDtPrincipalDe.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                    End If
                End If
            Else
                chkVincularTodosLocais.Enabled = True
            End If

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub
	''' <summary>
	''' Opens the indicator lookup with glbParametro set. A non-empty glbItemSelect means something
	''' was picked: the code then comes from supRetiraRetorno and glbItemSelect itself becomes the
	''' description.
	''' </summary>
	Public Sub mskcdIndicadorFuncional_ButtonClick()

        Try

            glbParametro = "Organograma"

            Call modGPLIB.ConsultaTabela("Indicador Funcional", "")

            If glbItemSelect <> "" Then
                mskcdIndicadorFuncional.Text = supRetiraRetorno()
                mskcdIndicadorFuncional.Description = glbItemSelect
            End If
            ' With no organogram code on screen, focus is sent back to the indicator field.
            If mskcdOrganograma.Text = "" Then
                Call supVoltaCampo(mskcdIndicadorFuncional)
            End If

        Catch

            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the indicator on exit. A blank field stops early, 0 is accepted with no description,
    ''' and values above 999 are refused. Any other code must find a description in
    ''' IndicadorFuncional, otherwise focus returns to the field.
    ''' </summary>
    Public Sub mskcdIndicadorFuncional_Leave()

        Try

            If Not supValidaCampo(mskcdIndicadorFuncional) Then Exit Sub
            If Not supCampoPreenchido(mskcdIndicadorFuncional) Then Exit Sub

            ' Cleared first, so that a stale description never stays beside a new or zero code.
            mskcdIndicadorFuncional.Description = ""
            If Val(mskcdIndicadorFuncional.Text) = 0 Then Exit Sub

            If Val(mskcdIndicadorFuncional.Text) > 999 Then
                Call supSMsgBox("Indicador Funcional deve ser menor que 1000.", vbExclamation)
                Call supVoltaCampo(mskcdIndicadorFuncional)
                Exit Sub
            End If

            mskcdIndicadorFuncional.Description = BuscaDescricao("IndicadorFuncional", mskcdIndicadorFuncional.Text, "cdIndicador", "dsIndicador", "")

            If mskcdIndicadorFuncional.Description = "" Then
                Call supSMsgBox("Indicador Funcional não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskcdIndicadorFuncional)
            End If

        Catch

            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
    ''' <summary>
    ''' Organogram lookup. A pick loads the record through Leitura and moves focus to the
    ''' description; cancelling returns focus to the code.
    ''' </summary>
    Public Sub mskcdOrganograma_ButtonClick()

        Try

            Call modGPLIB.ConsultaTabela("Organograma", "")

            If glbItemSelect <> "" Then
                mskcdOrganograma.Text = glbItemSelect
            Else
                Call supVoltaCampo(mskcdOrganograma)
                Exit Sub
            End If

            If mskcdOrganograma.Text = "" Then
                Call supVoltaCampo(mskcdOrganograma)
            Else
                Call Leitura()
                Call supVoltaCampo(txtDsOrganograma)
            End If

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Checks the principal start competence typed as mm/yyyy, in this order: a valid date, no
    ''' other organogram principal from that month, a year not below 1753, and not later than the
    ''' payroll competence. It then fills the end field from ProcuraDataPrincipalAte.
    ''' </summary>
    Public Sub mskDtPrincipalDe_Leave()

        Try

            If mskDtPrincipalDe.Text <> "" Then

                If Not ValidaData(mskDtPrincipalDe) Then Exit Sub

                ' The "01/" prefix turns the month field into a full day/month/year value for the
                ' lookups.
                If ExisteDataPrincipal(mskcdOrganograma.Text, "01/" & mskDtPrincipalDe.FormattedText) Then
                    Call supSMsgBox("Existe organograma que é principal nesta data de início.", vbExclamation)
                    Call supVoltaCampo(mskDtPrincipalDe)
                    Exit Sub ' não aceita principais com a mesma data de início
                End If

                ' Characters 4 to 7 of the mm/yyyy text are the year.
                If CDbl(Mid(mskDtPrincipalDe.FormattedText, 4, 4)) < 1753 Then
                    Call supSMsgBox("Competência inválida.", vbExclamation)
                    Call supVoltaCampo(mskDtPrincipalDe)
                    Exit Sub
                End If

                ' Both sides are yyyymm strings of equal length, so comparing them as text orders
                ' them like numbers.
                If VB6Methods.Format6("01/" & mskDtPrincipalDe.FormattedText, "yyyymm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
                    Call supSMsgBox("Competência informada maior que a competência da folha.", vbExclamation)
                    Call supVoltaCampo(mskDtPrincipalDe)
                End If

                Dim data_principal_ate As String

                data_principal_ate = ProcuraDataPrincipalAte("01/" & mskDtPrincipalDe.FormattedText)

                ' When no later principal exists, this field shows the glbDtRef competence.
                mskDtPrincipalAte.Text = VB6Methods.Format6(data_principal_ate, "mm/yyyy", 0, 0)

            Else

                ' se o campo foi apagado, é melhor limpar o que há no campo "até" que talvez havia sido preenchido
                ' de forma automática

                mskDtPrincipalAte.Text = ""
            End If

        Catch
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Runs a chain of guards before deleting anything: the record is not the principal, has no
    ''' Lotacao rows and no TipoIntegracao row, has a description, is not named as a break
    ''' organogram by any Nivel row, exists, and the user confirms and is authorised. Nivel,
    ''' Lotacao, Organograma, indicator permissions and TCE data are then removed in one
    ''' transaction. The Finally always clears the form, whether or not the delete succeeded.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim rs As DAORecordSet

        Try

            ' VERIFICA SE É ORGANOGRAMA PRINCIPAL

            If modGPLIB.funOrganogramaPrincipal(mskcdOrganograma.Text) Then
                Call supSMsgBox("O organograma principal não pode ser excluído.", vbExclamation)
                Exit Sub
            End If

            ' VERIFICA EXISTÊNCIA DE LOTAÇÃO CADASTRADA PARA ESTE ORGANOGRAMA

            If Not supCreateRecordset("Select cdOrganograma FROM LOTACAO WHERE cdOrganograma = " & Val(mskcdOrganograma.Text), _
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub
            If Not rs.EOF Then
                Call supSMsgBox("Existe lotação cadastrada para este organograma.", vbExclamation)
                Exit Sub
            End If

            ' VERIFICA EXISTÊNCIA DE TIPO DE INTEGRAÇÃO CONTÁBIL PARA ESTE ORGANOGRAMA

            If Not supCreateRecordset("Select * FROM TipoIntegracao WHERE cdOrganogramaContabil =" & Val(mskcdOrganograma.Text), _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub
            If Not rs.EOF Then
                Call supSMsgBox("Existe tipo de integração contábil para este organograma.", vbExclamation)
                Exit Sub
            End If

            If Trim(txtDsOrganograma.Text) = "" Then
                Call supVoltaCampo(txtDsOrganograma)
                Exit Sub
            End If

            ' VerificaOrganogramaQuebra returns a Short holding -1 or 0, and True converts to -1,
            ' so this comparison matches the found case.
            If VerificaOrganogramaQuebra(CShort(mskcdOrganograma.Text)) = True Then
                Call supSMsgBox("Organograma está no organograma de quebra.", vbExclamation)
                Call supVoltaCampo(txtDsOrganograma)
                Exit Sub
            End If

            If Not supCreateRecordset("Select TOP 1 * FROM Organograma WHERE CdOrganograma = " & Val(mskcdOrganograma.Text), _
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
                Call supSMsgBox("Registro não existe para exclusão.", vbExclamation)
                Call supVoltaCampo(txtDsOrganograma)
            End If

            If Not supConfirmaExclusao Then
                Call supVoltaCampo(txtDsOrganograma)
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' Each step that returns False rolls back before leaving. An exception also rolls back
            ' and is rethrown to the outer Catch, which hands it to supTrataErro.
            Try
                supBeginTrans()

                If Not supCreateRecordset("DELETE FROM Nivel WHERE CdOrganograma = " & Val(mskcdOrganograma.Text), _
                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                       tpbTipoRecordsetUpdate, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                If Not supCreateRecordset("DELETE FROM Lotacao WHERE CdOrganograma = " & Val(mskcdOrganograma.Text), _
                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                       tpbTipoRecordsetUpdate, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                If Not supCreateRecordset("DELETE FROM Organograma WHERE CdOrganograma = " & Val(mskcdOrganograma.Text), _
                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                       tpbTipoRecordsetUpdate, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' glfIndicadorFuncionalANT is the indicator read when the record was loaded, not
                ' whatever is typed in the field now.
                If Not ExcluiPermissaoPorIndicadorFuncional(mskcdOrganograma.Text, glfIndicadorFuncionalANT) Then
                    supRollback()
                    Exit Sub
                End If

                ' When no trigger exists this returns True without doing anything.
                If Not ExluirParametrizacaoTCE(Val(mskcdOrganograma.Text)) Then
                    supRollback()
                    Exit Sub
                End If

                ' The audit text names the action and the code, for example EXC
                ' Organograma-cdOrganograma:5 for code 5.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC Organograma" & _
                                        "-cdOrganograma:" & mskcdOrganograma.Text)

                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

        Catch
            supTrataErro(Err, Nothing)

        Finally
            If Not rs Is Nothing Then rs.Close()
            Call sbbButtonBar_Limpa()
        End Try

    End Sub
    ''' <summary>
    ''' Saves the organogram. Checks and confirmations run first, outside any transaction. Empresa,
    ''' Organograma, Nivel, Lotacao, indicator permissions and TCE data are then written between
    ''' supBeginTrans and supCommitTrans. A step returning False rolls back and leaves, an exception
    ''' rolls back and is rethrown to the outer handler, and the form is cleared only after a full
    ''' success.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim parCLT As Boolean

        Dim novoCdOrganograma As Boolean

        Dim inNovo As Short
        Dim SQL As String
        Dim rs As DAORecordSet

        Dim Mensagem As String

        Mensagem = ""

        Try

            If Not supPermiteGravacao(MyBase.Form, False, True) Then Exit Sub

            If Not supCampoPreenchido(txtDsOrganograma) Then Exit Sub
            If Not supCampoPreenchido(txtMascara) Then Exit Sub

            ' The branch level must be one of the grid's levels. glfNivel's upper bound is the
            ' level count, so with three levels a value of 4 is refused.
            If Val(mskcdNivelFilial.Text) > VB6ArrayMethods.UBound6(glfNivel, 1) Then
                supSMsgBox("Nível inválido, maior que níveis do organograma.", vbExclamation)
                supVoltaCampo(mskcdNivelFilial)
                Exit Sub
            End If

            SQL = "SELECT * FROM Organograma"

            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub

            ' The first organogram on file, or the only one when it is this record, is always made
            ' principal.
            If rs.EOF Then
                chkPrincipal.Checked = True
            ElseIf rs.RecordCount = 1 Then
                If rs("cdOrganograma").Value = Val(mskcdOrganograma.Text) Then
                    chkPrincipal.Checked = True
                End If
            End If

            InstanciaProgressoCria("Processando", 1, False, " ", "Verificando os locais vinculados", " ", " ", False)

            ' VERIFICA SE PRECISA TER LOCAIS NO NIVEL 0 DE QUEBRA

            If chkPrincipal.Checked Then
                ' A principal must have lotações on its last level; the last grid row supplies
                ' that level's code.
                If Not funVerificaLotacaoOrganograma(CShort(mskcdOrganograma.Text), glfNivel(VB6ArrayMethods.UBound6(glfNivel, 1)).cdNivel) Then
                    InstanciaProgressoDestroi()
                    Call supSMsgBox("Este Organograma não possui lotações parametrizadas.", vbExclamation)
                    Call supVoltaCampo(chkPrincipal)
                    Exit Sub
                End If
            End If

            If chkVincularTodosLocais.Checked Then
                ' The three funIntegridadeLocal checks apply only to codes below 100. A True
                ' result means a link is missing, and mode 2 can put a location into Mensagem,
                ' which is then added to the message.
                If Val(mskcdOrganograma.Text) < 100 Then
                    If funIntegridadeLocal(mskcdOrganograma.Text, 1, "", True) Then
                        InstanciaProgressoDestroi()
                        Call supSMsgBox("Não existe vinculação de local ou local de destino no organograma.", vbExclamation)
                        Call supVoltaCampo(trgNivel)
                        Exit Sub
                    End If

                    If funIntegridadeLocal(mskcdOrganograma.Text, 2, Mensagem, True) Then
                        InstanciaProgressoDestroi()
                        Call supSMsgBox("Não existe vinculação de local ou local de destino no organograma" & If(Mensagem <> "", " (Local: " & Mensagem & ")", "") & ".", vbExclamation)
                        Call supVoltaCampo(trgNivel)
                        Exit Sub
                    End If

                    If funIntegridadeLocal(mskcdOrganograma.Text, 3, "", True) Then
                        InstanciaProgressoDestroi()
                        Call supSMsgBox("Não existe vinculação de local ou local de destino no organograma.", vbExclamation)
                        Call supVoltaCampo(trgNivel)
                        Exit Sub
                    End If
                End If
            End If

            InstanciaProgressoDestroi()

            ' Each level needs a description; a blank or single-space entry stops the save.
            For glfContador = 1 To VB6ArrayMethods.UBound6(glfNivel, 1)
                If Trim(glfNivel(glfContador).dsNivel) = "" Or Trim(glfNivel(glfContador).dsNivel) = " " Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    Call supVoltaCampo(trgNivel)
                    Exit Sub
                End If
            Next glfContador

            ' a máscara é gravada sem zeros

            glfNovoTexto = ""
            ' Scans at most 50 characters and stops at the first one that is neither "9" nor ".".
            ' For example, 99.999 becomes ##.###.
            For glfContador = 1 To 50
                Select Case Mid(txtMascara.Text, glfContador, 1)
                    Case "9"
                        glfNovoTexto = Trim(glfNovoTexto & "#")
                    Case "."
                        glfNovoTexto = Trim(glfNovoTexto & ".")
                    Case Else
                        Exit For
                End Select
            Next glfContador

            ' Codes above 999 are indicator organograms. They need a non-zero indicator, and
            ' changing a previously saved indicator later deletes the organogram's Lotacao rows,
            ' so the user must confirm that first.
            If Val(mskcdOrganograma.Text) > 999 Then
                If Val(mskcdIndicadorFuncional.Text) = 0 Then
                    Call supSMsgBox("Informe o Indicador Funcional.", vbExclamation)
                    Call supVoltaCampo(mskcdIndicadorFuncional)
                    Exit Sub
                End If
                If glfIndicadorFuncionalANT > 0 Then
                    If glfIndicadorFuncionalANT <> mskcdIndicadorFuncional.Text Then
                        If supFMsgBox("O Indicador Funcional foi alterado. Confirma a exclusão dos " & _
                                      "registros de lotação?", vbYesNo + vbQuestion, 0) = vbNo Then
                            Exit Sub
                        End If
                    End If
                End If
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' verifica se a parametrização já foi feita ou existe.
            If ChecarOuveAlteracaoNaParametrizacaoExisteTCE(glfNivel, Val(mskcdOrganograma.Text)) Then
                ' ChecarOuveAlteracaoNaParametrizacaoExisteTCE returns False when there is no
                ' trigger, so this question can appear only when a trigger exists.
                If supFMsgBox(CONST_MENSAGEM_ALTERCAO_PARAMETRIZACAO_TCE, vbYesNo + vbQuestion, 0) = vbNo Then
                    Exit Sub
                End If
            End If

            ' VERIFICA SE JÁ EXISTE TABELA "EMPRESA"
            SQL = "SELECT CdOrganograma FROM Empresa "
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub
            ' parCLT is True when Empresa has any row; only then is Empresa's organogram code
            ' updated for a principal.
            parCLT = Not rs.EOF

            SQL = "SELECT TOP 1 CdOrganograma FROM Organograma WHERE CdOrganograma = " & Val(mskcdOrganograma.Text)
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub

            ' A missing row selects INSERT and an existing one selects UPDATE; inNovo records
            ' which, for the log text.
            novoCdOrganograma = rs.EOF

            Try
                supBeginTrans()

                ' CTPS

                If parCLT Then
                    If chkPrincipal.Checked Then
                        ' There is no WHERE clause, so every Empresa row gets this organogram
                        ' code.
                        SQL = "UPDATE Empresa SET CdOrganograma = " & Val(mskcdOrganograma.Text)
                        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetUpdate, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                End If

                ' GRAVAÇAO DO ORGANOGRAMA

                If novoCdOrganograma Then

                    inNovo = 0

                    ' MONTAGEM DO "INSERT INTO"

                    SQL = "INSERT INTO Organograma ("
                    SQL = SQL & "CdOrganograma, "
                    SQL = SQL & "DsOrganograma, "
                    SQL = SQL & "nrNivelFilial, "
                    SQL = SQL & "DsMascara, "
                    SQL = SQL & "inVincularTodosLocais, "
                    SQL = SQL & "cdIndicadorFuncional, "
                    SQL = SQL & "DT_INICIO_PRINCIPAL"
                    SQL = SQL & ") VALUES ("
                    SQL = SQL & Val(mskcdOrganograma.Text) & ", "
                    ' Text values are wrapped in double quotes, with supDuplicaAspas doubling any
                    ' embedded quotes. A blank indicator is stored as 0, because Val of empty text
                    ' is 0.
                    SQL = SQL & """" & supDuplicaAspas(txtDsOrganograma.Text) & ""","
                    SQL = SQL & Val(mskcdNivelFilial.Text) & ", "
                    SQL = SQL & "'" & glfNovoTexto & "', "
                    ' The checkbox is stored as -1 or 0, the values TestaLido tests when it reads
                    ' the row back.
                    SQL = SQL & If(chkVincularTodosLocais.Checked, -1, 0) & ", "
                    SQL = SQL & Val(mskcdIndicadorFuncional.Text) & ", "
                    If mskDtPrincipalDe.Text = "" Then
                        SQL = SQL & "NULL" ' se não foi preenchida grava nulo
                    Else

                        ' The month field is saved as the first day of that month, in an
                        ' MM/DD/YYYY date literal.
                        SQL = SQL & "#" & VB6Methods.Format6("01/" & mskDtPrincipalDe.FormattedText, "MM/DD/YYYY", 0, 0) & "#"

                    End If

                    SQL = SQL & ")"

                Else

                    inNovo = -1
                    '
                    ' MONTAGEM DO "UPDATE"
                    SQL = "UPDATE Organograma SET "
                    SQL = SQL & "DsOrganograma = """ & supDuplicaAspas(txtDsOrganograma.Text) & ""","
                    SQL = SQL & "DsMascara = '" & glfNovoTexto & "', "
                    SQL = SQL & "nrNivelFilial = " & Val(mskcdNivelFilial.Text) & ", "
                    SQL = SQL & "inVincularTodosLocais = " & If(chkVincularTodosLocais.Checked, -1, 0) & ", "
                    SQL = SQL & "cdIndicadorFuncional = " & Val(mskcdIndicadorFuncional.Text) & ","
                    If mskDtPrincipalDe.Text = "" Then
                        SQL = SQL & "DT_INICIO_PRINCIPAL = NULL" ' se não foi preenchida grava nulo
                    Else

                        SQL = SQL & "DT_INICIO_PRINCIPAL = #" & VB6Methods.Format6("01/" & mskDtPrincipalDe.FormattedText, "MM/DD/YYYY", 0, 0) & "#"

                    End If

                    SQL = SQL & " WHERE "
                    SQL = SQL & " cdOrganograma = " & Val(mskcdOrganograma.Text)
                End If

                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetUpdate, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Levels are replaced rather than updated. All Nivel rows of the code are deleted
                ' and the grid rows are inserted again, so levels removed from the grid disappear.
                SQL = "DELETE FROM Nivel WHERE CdOrganograma = " & Val(mskcdOrganograma.Text)

                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetUpdate, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                For glfContador = 1 To VB6ArrayMethods.UBound6(glfNivel, 1)

                    ' Rows whose cdNivel is 0 are skipped. The table, field and mask columns get a
                    ' single space, and both break columns get 0.
                    If Trim(glfNivel(glfContador).cdNivel) <> "" AndAlso glfNivel(glfContador).cdNivel <> 0 Then

                        SQL = "INSERT INTO Nivel ("
                        SQL = SQL & "CdOrganograma, "
                        SQL = SQL & "CdNivel, "
                        SQL = SQL & "DsNivel, "
                        SQL = SQL & "nmTabela, "
                        SQL = SQL & "nmCampos, "
                        SQL = SQL & "dsMascara, "
                        SQL = SQL & "cdNivelQuebra, "
                        SQL = SQL & "cdOrganogramaQuebra) "
                        SQL = SQL & " VALUES ("
                        SQL = SQL & Val(mskcdOrganograma.Text) & ", "
                        SQL = SQL & glfNivel(glfContador).cdNivel & ", "
                        SQL = SQL & """" & supDuplicaAspas(Trim(glfNivel(glfContador).dsNivel)) & ""","
                        SQL = SQL & "' ',"
                        SQL = SQL & "' ',"
                        SQL = SQL & "' ',"
                        SQL = SQL & 0 & ","
                        SQL = SQL & 0
                        SQL = SQL & ")"

                        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetUpdate, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                Next glfContador

                ' Atualiza lotação do organograma dos indicadores

                If Val(mskcdOrganograma.Text) > 999 Then
                    If glfIndicadorFuncionalANT > 0 Then
                        If glfIndicadorFuncionalANT <> Val(mskcdIndicadorFuncional.Text) Then
                            SQL = "DELETE FROM Lotacao WHERE CdOrganograma = " & Val(mskcdOrganograma.Text)
                            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                   tpbTipoRecordsetUpdate, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If
                            If Not ExcluiPermissaoPorIndicadorFuncional(mskcdOrganograma.Text, glfIndicadorFuncionalANT) Then
                                supRollback()
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                ' When no trigger exists this returns True.
                If Not GravarParametrizacaoTCE(Val(mskcdOrganograma.Text), glfNivel) Then Exit Sub

                ' The log uses INC for a new code and ALT for an existing one.
                supLogAtualizacao(sbbButtonBar.Menu, If(inNovo = 0, "INC", "ALT") & " Organograma" & _
                                        "-cdOrganograma:" & mskcdOrganograma.Text)

                supCommitTrans()

                ' After the commit, the global principal code follows this record.
                If chkPrincipal.Checked Then glbcdOrganogramaPrincipal = mskcdOrganograma.Text
            Catch

                supRollback()
                Throw
            End Try

            ' Reached only after a successful commit, so early exits leave the user's input on
            ' screen.
            Call sbbButtonBar_Limpa()

        Catch
            supTrataErro(Err, Nothing)

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try

    End Sub
	''' <summary>
	''' Prints organograms with their levels: the current one when its description is filled and it
	''' has levels, otherwise all of them. Rows are sorted by code and level, and the code,
	''' description and mask are printed only on the first row of each organogram.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()

        Dim rs As DAORecordSet

        Dim OrganogramaAnterior As String    ' vai manter o último organograma

        Try

            If txtDsOrganograma.Text <> "" Then
                If Not supCreateRecordset( _
                    "SELECT  Organograma.cdOrganograma, Organograma.dsOrganograma, Organograma.dsMascara, Nivel.cdNivel, Nivel.dsNivel" & _
                    " FROM Organograma, Nivel " & _
                    " WHERE Organograma.cdOrganograma = " & Val(mskcdOrganograma.Text) & _
                    " AND Organograma.cdOrganograma = Nivel.cdOrganograma" & _
                    " ORDER BY Organograma.CdOrganograma, Nivel.CdNivel", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub

                ' An organogram with no Nivel rows yields nothing from the join, so the report
                ' falls back to every organogram.
                If rs.EOF Then
                    If Not supCreateRecordset( _
                       " SELECT  Organograma.cdOrganograma, Organograma.dsOrganograma, Organograma.dsMascara, Nivel.cdNivel, Nivel.dsNivel " & _
                       "FROM Organograma, Nivel " & _
                       "Where Organograma.cdOrganograma = Nivel.cdOrganograma " & _
                       "ORDER BY Organograma.CdOrganograma, Nivel.CdNivel ", _
                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub
                End If

            Else
                If Not supCreateRecordset( _
                   " SELECT  Organograma.cdOrganograma, Organograma.dsOrganograma, Organograma.dsMascara, Nivel.cdNivel, Nivel.dsNivel " & _
                   "FROM Organograma, Nivel " & _
                   "Where Organograma.cdOrganograma = Nivel.cdOrganograma " & _
                   "ORDER BY Organograma.CdOrganograma, Nivel.CdNivel ", _
                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub
            End If

            If rs.EOF Then
                Call supSMsgBox("Não há dados para impressão.", vbExclamation)
                Exit Sub
            End If

            If Not supInicializaRelatorio(59, _
                                               "<@" & glbNomeEmpresa & "@>" & _
                                               "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Sub

            ' Starts as a space, which never equals a code, so the first row always opens a group.
            OrganogramaAnterior = " "

            Do While Not rs.EOF

                If glbRelatorioCancelado Then Exit Do

                If OrganogramaAnterior <> CStr(rs("cdOrganograma").Value) Then
                    Call supImprimeLinha(" ", "")
                    OrganogramaAnterior = rs("cdOrganograma").Value
                    glbColunas(1).dsTexto = rs("cdOrganograma").Value
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = rs("dsOrganograma").Value
                    glbColunas(4).dsTexto = " "

                    glfNovoTexto = ""
                    ' Converts the stored mask back to its typed form, turning "#" into "9".
                    For glfContador = 1 To 50

                        Select Case Mid(rs("dsMascara").Value, glfContador, 1)

                            Case "#"
                                glfNovoTexto = Trim(glfNovoTexto & "9")
                            Case "."
                                glfNovoTexto = Trim(glfNovoTexto & ".")
                            Case Else
                                Exit For
                        End Select
                    Next glfContador

                    glbColunas(5).dsTexto = glfNovoTexto
                Else
                    glbColunas(1).dsTexto = " "
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = " "
                    glbColunas(4).dsTexto = " "
                    glbColunas(5).dsTexto = " "
                End If

                glbColunas(6).dsTexto = " "

                ' A null level description prints as empty text.
                glbColunas(7).dsTexto = If(IsNull(rs("dsNivel").Value), "", rs("dsNivel").Value)

                Call supMontaImprimeLinhaDetalhe()

                rs.MoveNext()

            Loop

            Call supFinalizaRelatorio(Nothing)

        Catch

            supTrataErro(Err, Nothing)

        Finally

            If Not rs Is Nothing Then rs.Close()

            ' Focus goes to the code field when it is editable and otherwise to the description,
            ' whatever happened in the report.
            If mskcdOrganograma.Enabled Then
                Call supVoltaCampo(mskcdOrganograma)
            Else
                Call supVoltaCampo(txtDsOrganograma)
            End If

        End Try

    End Sub
	''' <summary>
	''' Resets the form to a new record. It empties the levels and the grid, disables Grava and
	''' Exclui, clears all fields and proposes the next free code from fugBuscaProximoCodigo.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
        Try

            ReDim glfNivel(0)
            trgNivel.Rows = 0
            trgNivel.Clear()
            trgNivel.Refresh(0)
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Call Limpa_Form()
            mskcdOrganograma.Text = fugBuscaProximoCodigo(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, "ORGANOGRAMA", "CDORGANOGRAMA", "")
            Call supVoltaCampo(mskcdOrganograma)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
	''' <summary>
	''' Loads the highest code below the current one and skips the 100 to 199 break range in both
	''' the outer filter and the subquery. For example, with codes 5, 150 and 200 on file, going
	''' back from 200 lands on 5.
	''' </summary>
	Public Sub cmdOrganogramaAnterior_Click()

        Dim rs As DAORecordSet

        Try
            ' The button stays disabled while the query and the load run.
            cmdOrganogramaAnterior.Enabled = False

            If Not supCreateRecordset( _
                "SELECT * FROM Organograma WHERE " & _
                        "(cdorganograma < 100 OR cdOrganograma > 199) AND CdOrganograma in" & _
                        " (SELECT max(cdOrganograma) FROM Organograma WHERE CdOrganograma < " & Val(mskcdOrganograma.Text) & _
                                    " AND ( cdorganograma < 100 OR cdOrganograma > 199 ))", _
                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
                cmdOrganogramaAnterior.Enabled = True
                If mskcdOrganograma.Enabled Then
                    Call supVoltaCampo(mskcdOrganograma)
                Else
                    Call supVoltaCampo(txtDsOrganograma)
                End If
                Exit Sub
            End If

            ' Loading works the same way in all four navigation buttons: TestaLido fills the form,
            ' Exclui and Grava follow the user's permissions, and the code field is locked.
            mskcdOrganograma.Text = rs("cdOrganograma").Value
            Call TestaLido(rs)

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdOrganograma.Enabled = False

            Call supVoltaCampo(txtDsOrganograma)

            cmdOrganogramaAnterior.Enabled = True

        Catch

            supTrataErro(Err, Nothing)

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try

    End Sub
	''' <summary>
	''' Loads the lowest code outside the 100 to 199 range; with no such row, focus simply returns
	''' to the code field.
	''' </summary>
	Public Sub cmdPrimeiroOrganograma_Click()

        Dim rs As DAORecordSet

        Try

            cmdPrimeiroOrganograma.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * FROM Organograma WHERE (cdorganograma < 100 OR cdOrganograma > 199) ORDER BY CdOrganograma ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
                Call supVoltaCampo(mskcdOrganograma)
                cmdPrimeiroOrganograma.Enabled = True
                Exit Sub
            End If
            mskcdOrganograma.Text = rs("cdOrganograma").Value

            Call TestaLido(rs)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdOrganograma.Enabled = False

            Call supVoltaCampo(txtDsOrganograma)

            cmdPrimeiroOrganograma.Enabled = True

        Catch

            supTrataErro(Err, Nothing)

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try

    End Sub
	''' <summary>
	''' Loads the next higher code outside the 100 to 199 range; past the last one, focus just
	''' returns.
	''' </summary>
	Public Sub cmdProximoOrganograma_Click()

        Dim rs As DAORecordSet

        Try

            cmdProximoOrganograma.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * FROM Organograma WHERE CdOrganograma > " & Val(mskcdOrganograma.Text) & " AND (cdorganograma < 100 OR cdOrganograma > 199) ORDER BY CdOrganograma ", _
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
                cmdProximoOrganograma.Enabled = True
                If mskcdOrganograma.Enabled Then
                    Call supVoltaCampo(mskcdOrganograma)
                Else
                    Call supVoltaCampo(txtDsOrganograma)
                End If
                Exit Sub
            End If

            mskcdOrganograma.Text = rs("cdOrganograma").Value

            Call TestaLido(rs)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdOrganograma.Enabled = False

            Call supVoltaCampo(txtDsOrganograma)

            cmdProximoOrganograma.Enabled = True

        Catch
            supTrataErro(Err, Nothing)

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try
    End Sub
	''' <summary>
	''' Loads the highest code outside the 100 to 199 range.
	''' </summary>
	Public Sub cmdUltimoOrganograma_Click()

        Dim rs As DAORecordSet

        Try

            cmdUltimoOrganograma.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * FROM Organograma WHERE (cdorganograma < 100 OR cdOrganograma > 199) ORDER BY CdOrganograma DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
                Call supVoltaCampo(mskcdOrganograma)
                cmdUltimoOrganograma.Enabled = True
                Exit Sub
            End If
            mskcdOrganograma.Text = rs("cdOrganograma").Value

            Call TestaLido(rs)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdOrganograma.Enabled = False

            Call supVoltaCampo(txtDsOrganograma)

            cmdUltimoOrganograma.Enabled = True

        Catch

            supTrataErro(Err, Nothing)

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Order matters here: the trigger is created first, then the container gets its five fields,
    ''' then the trigger is initialised with the form. With no Empresa row, the method stops before
    ''' clearing the form or proposing a code.
    ''' </summary>
    Public Sub Form_Load()
        Dim rs As DAORecordSet

        Try

            FactoryTriggerTCE_Initialize()

            locParametrosTCE.Insert()
            ' Fields are added only here; the TCE helpers later set their values by name.
            locParametrosTCE.AddField("cdOrganograma", enuContainerDataType.IntegerType)
            locParametrosTCE.AddField("locContador", enuContainerDataType.IntegerType)
            locParametrosTCE.AddField("cdNivel", enuContainerDataType.IntegerType)
            locParametrosTCE.AddField("arrayNivel", enuContainerDataType.ArrayType)
            locParametrosTCE.AddField("validarCamposParametrizacao", enuContainerDataType.BooleanType)

            InitTEC()

            ajustaPropriedadesPadrao(MyBase.Form)

            If Not supCreateRecordset("SELECT TOP 1 NmEmpresa FROM Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
                Exit Sub
            End If

            Call Limpa_Form()
            mskcdOrganograma.Text = fugBuscaProximoCodigo(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, "ORGANOGRAMA", "CDORGANOGRAMA", "")

        Catch
            supTrataErro(Err, Nothing)

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try

    End Sub
	
    ''' <summary>
    ''' Reads the organogram typed in the code field. That field is locked whether or not the record
    ''' exists, so an unknown code becomes a new record. Indicator entry is allowed only for codes
    ''' from 1000 up.
    ''' </summary>
    Private Sub Leitura()

        Dim rs As DAORecordSet

        Try

            If Not supCreateRecordset("SELECT TOP 1 * FROM Organograma WHERE CdOrganograma = " & Val(mskcdOrganograma.Text), _
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
            mskcdOrganograma.Enabled = False

            If Not rs.EOF Then
                Call TestaLido(rs)
            End If

            mskcdIndicadorFuncional.Enabled = Val(mskcdOrganograma.Text) >= 1000

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try

    End Sub
	''' <summary>
	''' Reloads glfNivel from Nivel. It sizes the array to the row count and fills each row's code,
	''' description and mask part, then lets the trigger add its column data and finally sets the
	''' grid row count.
	''' </summary>
	Private Sub LeNivel()

        Dim rs As DAORecordSet

        Try

            If Not supCreateRecordset("SELECT CdNivel, DsNivel FROM Nivel WHERE cdOrganograma = " & Val(mskcdOrganograma.Text), _
                               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub

            ReDim glfNivel(0)

            If Not rs.EOF Then
                ' Moving to the last row and back to the first makes RecordCount cover every row
                ' before it is used to size the array.
                rs.MoveLast(0)
                rs.MoveFirst()

                ReDim glfNivel(rs.RecordCount)

                For glfContador = 1 To rs.RecordCount
                    glfNivel(glfContador).cdNivel = rs("cdNivel").Value
                    glfNivel(glfContador).dsNivel = If(IsNull(rs("dsNivel").Value), "", rs("dsNivel").Value)

                    ' The mask part comes from txtMascara, which TestaLido has already converted
                    ' to "9" characters.
                    MontaMascaraLidanoGrid(rs("cdNivel").Value)
                    glfNivel(glfContador).dsMascara = glfNovoTexto
                    PopularCampoTCE(Val(mskcdOrganograma.Text), glfNivel(glfContador).cdNivel, glfContador)
                    rs.MoveNext()
                Next glfContador
                trgNivel.Rows = VB6ArrayMethods.UBound6(glfNivel, 1)
                trgNivel.Refresh(0)

            Else
                trgNivel.Refresh(0)
            End If

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try

    End Sub
	''' <summary>
	''' Resets every field for a blank new record and shows the TCE column when a trigger exists. It
	''' does not propose a code; its callers do that afterwards.
	''' </summary>
	Private Sub Limpa_Form()

        Try
            ReDim glfNivel(0)
            HabilitarColunaTCE()
            trgNivel.Rows = 0
            trgNivel.Clear()
            trgNivel.Refresh(0)
            mskcdOrganograma.Text = ""
            txtDsOrganograma.Text = ""
            mskcdNivelFilial.Text = ""
            chkPrincipal.Enabled = True
            chkPrincipal.Checked = False
            txtMascara.Text = ""
            mskcdIndicadorFuncional.Text = ""
            mskcdIndicadorFuncional.Description = ""
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            txtMascara.Enabled = True
            mskcdOrganograma.Enabled = True
            chkVincularTodosLocais.Checked = False
            chkVincularTodosLocais.Enabled = True
            mskDtPrincipalDe.Text = ""
            mskDtPrincipalAte.Text = ""
        Catch

            supTrataErro(Err, Nothing)
        End Try
    End Sub

	''' <summary>
	''' Sets glfNovoTexto to the "9" characters of level parCdNivel. Each "." closes a level, and
	''' reaching the end of the mask returns the part built so far. With 99.999.9, level 1 gives 99,
	''' level 2 gives 999 and level 3 gives 9; a level beyond the last also returns the last part.
	''' </summary>
	Private Sub MontaMascaraLidanoGrid(ByVal parCdNivel As Short)

        ' ESTA ROTINA É USADO PARA MONTAR A MÁSCARA SEPARADA POR NOVEL NO GRID.

        glfNovoTexto = ""
        Dim ContaNivel As Integer
        ContaNivel = 0

        For x = 1 To 50
            Select Case Mid(txtMascara.Text, x, 1)
                Case "9"
                    glfNovoTexto = Trim(glfNovoTexto & "9")
                    Continue For
                Case "."
                Case Else
                    Exit Sub
            End Select
            ContaNivel = ContaNivel + 1
            If parCdNivel = ContaNivel Then Exit For
            glfNovoTexto = ""
        Next x

    End Sub
	''' <summary>
	''' Cuts the mask the same way as MontaMascaraLidanoGrid, but takes the level from the shared
	''' glfContador, so it must be called while glfContador holds the wanted level.
	''' </summary>
	Private Sub MontaMascaranoGrid()

        ' ESTA ROTINA É USADO PARA MONTAR A MÁSCARA SEPARADA POR NOVEL NO GRID.

        glfNovoTexto = ""
        Dim ContaNivel As Integer
        ContaNivel = 0
        For x = 1 To 50
            Select Case Mid(txtMascara.Text, x, 1)
                Case "9"
                    glfNovoTexto = Trim(glfNovoTexto & "9")
                    Continue For
                Case "."
                Case Else
                    Exit Sub
            End Select
            ContaNivel = ContaNivel + 1
            If glfContador = ContaNivel Then Exit For
            glfNovoTexto = ""
        Next x

    End Sub
	''' <summary>
	''' The branch level may not exceed the level count; 0 or a blank field passes, since Val gives
	''' 0.
	''' </summary>
	Public Sub mskcdNivelFilial_Leave()

        Try

            If Not supValidaCampo(mskcdNivelFilial) Then Exit Sub

            If Val(mskcdNivelFilial.Text) > VB6ArrayMethods.UBound6(glfNivel, 1) Then
                Call supSMsgBox("Nível inválido, maior que os níveis do organograma.", vbExclamation)
                Call supVoltaCampo(mskcdNivelFilial)
                Exit Sub
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
	Public Sub mskcdOrganograma_Leave()

        Try

            ' Skipped when focus moves to a navigation button or the button bar, so those controls
            ' act without this check.
            If MyBase.Form.ActiveControl6 Is cmdPrimeiroOrganograma Then Exit Sub

            If MyBase.Form.ActiveControl6 Is cmdOrganogramaAnterior Then Exit Sub

            If MyBase.Form.ActiveControl6 Is cmdProximoOrganograma Then Exit Sub

            If MyBase.Form.ActiveControl6 Is cmdUltimoOrganograma Then Exit Sub

            If MyBase.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            If Not supValidaCampo(mskcdOrganograma) Then Exit Sub

            If Not supCampoPreenchido(mskcdOrganograma) Then Exit Sub

            ' Codes 100 to 199 get their own message. The second test then refuses 200 to 999 and
            ' anything above 1099, which leaves 1 to 99 and 1000 to 1099.
            If (Val(mskcdOrganograma.Text) > 99 And Val(mskcdOrganograma.Text) < 200) Then
                Call supSMsgBox("Código de organograma inválido." & vbCr & "Utilizado para Organograma de Quebra." & vbCr & vbCr & "De 1 à 99, Organograma por Local de trabalho," & vbCr & "De 100 à 199, Organograma de Quebra," & vbCr & "De 1000 à 1099, Organograma por Indicador Funcional.", vbExclamation)
                Call supVoltaCampo(mskcdOrganograma)
                Exit Sub
            End If

            If (Val(mskcdOrganograma.Text) > 99 And Val(mskcdOrganograma.Text) < 1000) Or Val(mskcdOrganograma.Text) > 1099 Then
                Call supSMsgBox("Código de organograma inválido." & vbCr & vbCr & "De 1 à 99, Organograma por Local de trabalho," & vbCr & "De 100 à 199, Organograma de Quebra," & vbCr & "De 1000 à 1099, Organograma por Indicador Funcional.", vbExclamation)
                Call supVoltaCampo(mskcdOrganograma)
                Exit Sub
            End If

            Call Leitura()

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub
	''' <summary>
	''' Resizes glfNivel to glfNrNivel, keeping earlier rows, then overwrites every level 1 to N
	''' with its number, an empty description and its mask part. MontaMascaranoGrid reads
	''' glfContador from this loop. The grid then shows N rows with the first one selected.
	''' </summary>
	Private Sub PreparaMascara()

        ReDim Preserve glfNivel(glfNrNivel)

        For glfContador = 1 To glfNrNivel
            glfNivel(glfContador).cdNivel = glfContador
            glfNivel(glfContador).dsNivel = ""
            MontaMascaranoGrid()
            glfNivel(glfContador).dsMascara = glfNovoTexto
        Next glfContador

        trgNivel.Rows = VB6ArrayMethods.UBound6(glfNivel, 1)
        trgNivel.RowIndex = 1
        Call DefinirColumnIndex()
        trgNivel.Refresh(0)

    End Sub

    ''' <summary>
    ''' Returns True when Lotacao has no row for the code, and False when it has rows or the query
    ''' fails; the result is typed Object.
    ''' </summary>
    Private Function ProcuranaLotacao(ByVal mskcdOrganograma As Object) As Object
        ' procura o organograma na tabela de lotacao

        Dim rs As DAORecordSet

        ProcuranaLotacao = False

        Try

            If Not supCreateRecordset("SELECT cdOrganograma, CdLotacao " & _
                                    " FROM lotacao" & _
                                    " WHERE cdOrganograma = " & Val(mskcdOrganograma), _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Function

            ProcuranaLotacao = rs.EOF

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the mask contains ".." or begins with "."; TxtMascara_Change uses it.
    ''' </summary>
    Private Function ProcuraPonto2(ByVal LocMascara As Object) As Object
        ProcuraPonto2 = False

        If CShort(InStr(LocMascara, "..")) <> 0 Then
            ProcuraPonto2 = True
            Exit Function

        ElseIf CShort(InStr(LocMascara, ".")) = 1 Then

            ProcuraPonto2 = True
            Exit Function

        End If
    End Function

    ''' <summary>
    ''' Fills the form from an Organograma row. The code stored in Empresa decides whether this is
    ''' the principal, and a principal locks both checkboxes. The stored mask is converted to its
    ''' typed form before LeNivel runs, because the mask builders only recognise "9".
    ''' </summary>
    Private Sub TestaLido(ByVal parOrganograma As DAORecordSet)

        Dim rs As DAORecordSet

        Try

            mskDtPrincipalDe.Text = ""
            mskDtPrincipalAte.Text = ""

            txtDsOrganograma.Text = parOrganograma("dsOrganograma").Value

            If Not supCreateRecordset("SELECT TOP 1 CdOrganograma FROM Empresa ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Sub

            ' The principal state comes from comparing with Empresa's code, not from a column of
            ' this row.
            If rs("cdOrganograma").Value = Val(mskcdOrganograma.Text) Then

                chkPrincipal.Checked = True

                ' For the principal only -1 checks the box; for the others any non-zero value
                ' does.
                If parOrganograma("inVincularTodosLocais").Value = -1 Then
                    chkVincularTodosLocais.Checked = True
                End If

                chkPrincipal.Enabled = False
                chkVincularTodosLocais.Enabled = False

            Else

                chkVincularTodosLocais.Checked = Not parOrganograma("inVincularTodosLocais").Value = 0
                ' Both checkboxes are editable only for codes below 100.
                chkVincularTodosLocais.Enabled = Val(mskcdOrganograma.Text) < 100

                chkPrincipal.Checked = False
                chkPrincipal.Enabled = Val(mskcdOrganograma.Text) < 100

            End If

            If Not IsNull(parOrganograma("DT_INICIO_PRINCIPAL").Value) Then

                mskDtPrincipalDe.Text = VB6Methods.Format6(parOrganograma("DT_INICIO_PRINCIPAL").Value, "mm/yyyy", 0, 0)
                ' The end shown is the month before the next principal start, or glbDtRef when no
                ' later principal follows.
                glbRetorno = ProcuraDataPrincipalAte(parOrganograma("DT_INICIO_PRINCIPAL").Value)

                mskDtPrincipalAte.Text = VB6Methods.Format6(glbRetorno, "mm/yyyy", 0, 0)

            End If

            mskcdNivelFilial.Enabled = Val(mskcdOrganograma.Text) < 100
            txtMascara.Text = parOrganograma("dsMascara").Value
            mskcdNivelFilial.Text = If(IsNull(parOrganograma("nrNivelFilial").Value), 0, parOrganograma("nrNivelFilial").Value)

            ' A mask starting with "X" triggers a warning. The loop below turns "X" into "9", so
            ' saving rewrites it with "#".
            If Mid(txtMascara.Text, 1, 1) = "X" Then
                Call supSMsgBox("A máscara do organograma (" & txtMascara.Text & ") é inválida, será atualizada ao efetuar o grava.", vbExclamation)
            End If

            ' Para evitar condição de corrida entre as telas de Organograma e Empresa a saber: se fosse utilizada uma só máscara, quando aparecesse "XXXXXXXXXX"
            ' indicava a empresa para o usuário modificar o organograma ou nível. Porém, elas são iguais a principio, com apenas 9 ou "." ao decorrer de seu preenchimento,
            ' então "XXXXXXXXXX" não pode ser usado, pois pode ser mascara, organograma de quebra em levar em consideração o nível 0 e reutilizar o
            ' "X"= "MAIOR_PONTO_PER"/2 pois "." é sempre tido como um campo hierárquico e numeros não são caracteres inválidos em máscaras para estas duas telas
            ' exceto com relação ao formato de máscara adotodo. Logo, foi adotado como solução a conversão (dos "X"s) para máscaras de organograma e máscara de quebra.
            ' Os mesmos são utilizados somente internamente, ou  seja, não são gravados na base de dados, e sim convertidos para maior incompatibildade entre as telas
            ' para que as mesmas possam ser utilizadas.

            glfNovoTexto = ""

            For x As Integer = 1 To 50
                Select Case Mid(txtMascara.Text, x, 1)
                    Case "#", "X"
                        glfNovoTexto = Trim(glfNovoTexto & "9")
                    Case "."
                        glfNovoTexto = Trim(glfNovoTexto & ".")
                    Case Else
                        Exit For
                End Select
            Next x

            txtMascara.Text = glfNovoTexto

            glfNrNivel = glfRetorno

            mskcdIndicadorFuncional.Clear()
            If Not IsNull(parOrganograma("cdIndicadorFuncional").Value) Then
                If Val(parOrganograma("cdIndicadorFuncional").Value) > 0 Then
                    mskcdIndicadorFuncional.Text = parOrganograma("cdIndicadorFuncional").Value
                    mskcdIndicadorFuncional.Description = BuscaInformacaoTabela("GP", "IndicadorFuncional", "cdIndicador = " & parOrganograma("cdIndicadorFuncional").Value, "DsIndicador")
                End If
            End If
            mskcdIndicadorFuncional.Enabled = Val(mskcdOrganograma.Text) >= 1000
            ' The loaded indicator is kept so that Grava and Exclui know the previous value; it is
            ' 0 when there is none.
            glfIndicadorFuncionalANT = Val(mskcdIndicadorFuncional.Text)

            Call LeNivel()
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)
            ' txtMascara is disabled when ProcuranaLotacao returns True, which happens when the
            ' code has no Lotacao row.
            If ProcuranaLotacao(mskcdOrganograma.Text) Then
                txtMascara.Enabled = False
            End If

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try
    End Sub
	
	''' <summary>
	''' Ignores changes on an empty grid. Otherwise, when there is no trigger, it pins the column to
	''' the description before calling the shared handler.
	''' </summary>
	Public Sub trgNivel_CellChange()

        Try

            If trgNivel.Rows = 0 Then Return

            DefinirColumnIndex()
            supTGCellChange(trgNivel)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Without a trigger, each click moves the cursor back to the description column.
    ''' </summary>
    Public Sub trgNivel_Click()

        Try

            DefinirColumnIndex()

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub
	
    ''' <summary>
    ''' After a grid lookup, a non-empty glbItemSelect is placed into the cell and a Tab moves on.
    ''' glbItemSelect is then reset to Null6, so an old pick is not reused.
    ''' </summary>
    Public Sub trgNivel_ButtonClick()

        Try

            If glbItemSelect <> "" Then

                supTGItemSelect(trgNivel)

                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6

            End If

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Supplies cell text from glfNivel by row: column 1 is the level code, 2 the mask part, 3 the
    ''' description and 4 Sim or Não.
    ''' </summary>
    Public Sub trgNivel_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Try
            Select Case Col
                Case 1
                    Value = glfNivel(Row).cdNivel
                Case 2
                    Value = Trim(glfNivel(Row).dsMascara)
                Case 3
                    Value = Trim(glfNivel(Row).dsNivel)
                Case 4
                    ' A blank flag shows Não; otherwise CBool of the stored text decides.
                    Value = If(Not String.IsNullOrWhiteSpace(glfNivel(Row).usarParametrizacaoUG) AndAlso CBool(glfNivel(Row).usarParametrizacaoUG), "Sim", "Não")
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
	
    ''' <summary>
    ''' Entering the grid with an empty mask sends focus back to the mask, since the levels are
    ''' built from it.
    ''' </summary>
    Public Sub trgNivel_Enter()

        Try

            supTGGotFocus(trgNivel)

            If txtMascara.Text = "" Then
                Call supSMsgBox("Máscara não informada.", vbExclamation)
                Call supVoltaCampo(txtMascara)
                Exit Sub
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Column 3 accepts a changed description unless it is empty; an empty one sets Cancel so the
    ''' edit stays open, and Home moves to the start of the cell. Column 4 stores the new value only
    ''' when the trigger's Critica accepts it. After a change, the current row is redrawn.
    ''' </summary>
    Public Sub trgNivel_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            If Not supValidaCampo(trgNivel) Then Exit Sub

            Select Case Col

                Case 3
                    If glfNivel(Row).dsNivel = Value Then
                        Exit Sub
                    End If

                    If Value = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True

                        Exit Sub
                    End If

                    glfNivel(Row).dsNivel = Value

                Case 4
                    If glfNivel(Row).usarParametrizacaoUG = Value Then
                        Exit Sub
                    End If

                    ' Unlike the other TCE helpers, this call does not check for a trigger;
                    ' HabilitarColunaTCE shows column 4 only when one exists.
                    If ValidarValorCampoParametrizacaoTCE(glfNivel, Row, Value) Then
                        glfNivel(Row).usarParametrizacaoUG = Value
                    Else
                        Call supSMsgBox(CONST_MENSAGEM_ERRO_TCE, vbExclamation)
                    End If
            End Select

            trgNivel.Refresh(trgNivel.RowIndex)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
	''' <summary>
	''' Refreshes Grava and Exclui from the user's permissions when the description is entered.
	''' </summary>
	Public Sub txtDsOrganograma_Enter()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
	Public Sub txtDsOrganograma_Leave()

        Try

            If Not supValidaCampo(txtDsOrganograma) Then Exit Sub
            Call supCampoPreenchido(txtDsOrganograma)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
	''' <summary>
	''' Runs only on the desktop. When the mask gets ".." or starts with "." while text is selected,
	''' the character just left of SelStart is removed and the cursor is put back; a lone "." is
	''' cleared instead. For 99..9 with SelStart 3, the parts 99 and .9 join to 99.9. An empty mask
	''' disables Grava.
	''' </summary>
	Public Sub TxtMascara_Change()
        Try

            If Not supAmbienteDesktop() Then Exit Sub

            If txtMascara.Text <> "" Then
                If ProcuraPonto2(txtMascara.Text) Then
                    If CObj(txtMascara).TextBox.SelLength <> 0 Then
                        Dim FesqTextMascara As String
                        FesqTextMascara = Mid(txtMascara.Text, 1, CObj(txtMascara).TextBox.SelStart - 1)
                        Dim FdirTextMascara As String
                        FdirTextMascara = Mid(txtMascara.Text, CObj(txtMascara).TextBox.SelStart + 1, 50)
                        Dim prevousPosition As Short
                        prevousPosition = CObj(txtMascara).TextBox.SelStart ' work around to maintain previous cursor position
                        txtMascara.Text = Trim(FesqTextMascara) & Trim(FdirTextMascara)

                        CObj(txtMascara).TextBox.SelStart = prevousPosition

                    Else

                        If txtMascara.Text = "." Then
                            txtMascara.Text = ""
                        End If

                    End If

                End If

            Else
                sbbButtonBar.Buttons("Grava").Enabled = False
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub TxtMascara_Enter()

        Try

            ' Records the mask on entry, so TxtMascara_Leave can tell whether it changed.
            glfMascaraAnterior = txtMascara.Text
        Catch

            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	''' <summary>
	''' Only "9" (57), "." (46) and Backspace (8) reach the mask; any other key is set to 0.
	''' </summary>
	Public Sub TxtMascara_KeyPress(ByRef KeyAscii As Short)

        Try

            If KeyAscii <> 57 AndAlso KeyAscii <> 46 AndAlso KeyAscii <> 8 Then
                KeyAscii = 0
                Exit Sub
            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub
	''' <summary>
	''' Rebuilds the levels only when the mask differs from its value on entry. It clears the array
	''' and the grid, lets supTiraMascara set glfRetorno, copies that into glfNrNivel and calls
	''' PreparaMascara, so level descriptions already typed are discarded.
	''' </summary>
	Public Sub TxtMascara_Leave()

        Try

            If Not supValidaCampo(txtMascara) Then Exit Sub

            If Not supCampoPreenchido(txtMascara) Then Exit Sub

            Call supValidaCampo(txtMascara)

            If glfMascaraAnterior <> txtMascara.Text Then ' atualiza grid se o contéudo da mascara tiver sido modificado

                ReDim glfNivel(0)
                trgNivel.Rows = 0
                trgNivel.Clear()
                trgNivel.Refresh(0)

                ' glbItemSelect receives the return value of supTiraMascara.
                glbItemSelect = supTiraMascara(txtMascara.Text, glfRetorno)
                glfNrNivel = glfRetorno
                Call PreparaMascara()
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
	
    ''' <summary>
    ''' Returns -1 when any Nivel row names this code as its break organogram, and 0 when none does
    ''' or the query fails.
    ''' </summary>
    Private Function VerificaOrganogramaQuebra(ByVal POrganograma As Short) As Short
        ' ESTA ROTINA VERIFICA SE O ORGANOGRAMA QUE VAI SER EXCLUIDO É PARTE DO ORGANOGRAMA DE QUEBRA.

        Dim rs As DAORecordSet

        VerificaOrganogramaQuebra = 0
        Try
            If Not supCreateRecordset("SELECT * FROM Nivel WHERE cdOrganogramaQuebra =" & POrganograma, _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpbTipoRecordsetLeitura, glbPlataforma, rs) Then Exit Function

            VerificaOrganogramaQuebra = rs.EOF = False

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try

    End Function
    ''' <summary>
    ''' Creates the trigger and raises the flag only when RetornaSiglaUFEmpresa returns "SC". In
    ''' every other case both stay unset, and the helpers that check the flag do nothing.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()

        Try

            Dim siglaEstado As String = RetornaSiglaUFEmpresa()

            If siglaEstado = "SC" Then
                glfTriggerTCE = New clsTriggerTCEESOrganograma
                glfPossueCampoCostumizadoTCE = True
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Gives the trigger the form; it must run after FactoryTriggerTCE_Initialize.
    ''' </summary>
    Private Sub InitTEC()
        If glfPossueCampoCostumizadoTCE Then
            glfTriggerTCE.Init(MyBase.Form)
        End If
    End Sub
    ''' <summary>
    ''' Column 4 is shown only when a trigger exists.
    ''' </summary>
    Private Sub HabilitarColunaTCE()
        If glfPossueCampoCostumizadoTCE Then trgNivel.ColumnVisible(4) = True
    End Sub
    ''' <summary>
    ''' Hands the trigger the current organogram, level and row index together with the whole
    ''' glfNivel array, then takes the array back from the container, so whatever Ler sets in it
    ''' reaches the grid.
    ''' </summary>
    Private Sub PopularCampoTCE(ByVal cdOrganograma As Integer, ByVal cdNivel As Short, locContador As Short)
        If glfPossueCampoCostumizadoTCE Then
            locParametrosTCE.FieldByName("cdOrganograma").Value = cdOrganograma
            locParametrosTCE.FieldByName("cdNivel").Value = cdNivel
            locParametrosTCE.FieldByName("locContador").Value = locContador
            locParametrosTCE.FieldByName("arrayNivel").Value = glfNivel
            glfTriggerTCE.Ler(locParametrosTCE)
            glfNivel = locParametrosTCE.FieldByName("arrayNivel").Value
        End If
    End Sub
    ''' <summary>
    ''' Without a trigger, the grid cursor is kept on column 3.
    ''' </summary>
    Private Sub DefinirColumnIndex()
        If Not glfPossueCampoCostumizadoTCE Then trgNivel.ColumnIndex = 3
    End Sub
    ''' <summary>
    ''' Returns the trigger's result, or True when there is no trigger so the deletion goes on.
    ''' </summary>
    Private Function ExluirParametrizacaoTCE(cdOrganograma As Integer) As Boolean
        If glfPossueCampoCostumizadoTCE Then
            locParametrosTCE.FieldByName("cdOrganograma").Value = cdOrganograma
            Return glfTriggerTCE.Excluir(locParametrosTCE)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Passes the full level array to the trigger; returns True when there is no trigger.
    ''' </summary>
    Private Function GravarParametrizacaoTCE(cdOrganograma As Integer, arrayNivel() As typNivel) As Boolean
        If glfPossueCampoCostumizadoTCE Then
            locParametrosTCE.FieldByName("cdOrganograma").Value = cdOrganograma
            locParametrosTCE.FieldByName("arrayNivel").Value = arrayNivel
            Return glfTriggerTCE.Gravar(False, locParametrosTCE)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Sets validarCamposParametrizacao to True, which tells this single-cell check apart from the
    ''' save-time check that calls the same Critica with False.
    ''' </summary>
    Private Function ValidarValorCampoParametrizacaoTCE(arrayNivel() As typNivel, indexNivel As Integer, value As String) As Boolean
        locParametrosTCE.FieldByName("locContador").Value = indexNivel
        locParametrosTCE.FieldByName("arrayNivel").Value = arrayNivel
        locParametrosTCE.FieldByName("validarCamposParametrizacao").Value = True

        Return glfTriggerTCE.Critica(locParametrosTCE)
    End Function
    ''' <summary>
    ''' Calls Critica with validarCamposParametrizacao set to False to learn whether saving would
    ''' change an existing UG parametrization; returns False when there is no trigger.
    ''' </summary>
    Private Function ChecarOuveAlteracaoNaParametrizacaoExisteTCE(arrayNivel() As typNivel, cdOrganograma As Integer) As Boolean
        If glfPossueCampoCostumizadoTCE Then
            locParametrosTCE.FieldByName("cdOrganograma").Value = cdOrganograma
            locParametrosTCE.FieldByName("arrayNivel").Value = arrayNivel
            locParametrosTCE.FieldByName("validarCamposParametrizacao").Value = False

            Return glfTriggerTCE.Critica(locParametrosTCE)
        End If

        Return False
    End Function

    ''' <summary>
    ''' Form controls declared WithEvents; the handlers above are named after them.
    ''' </summary>
    Public WithEvents mskcdOrganograma As SUControls.ISUMask
    Public WithEvents chkPrincipal As SUControls.ISUCheckBox
    Public WithEvents chkVincularTodosLocais As SUControls.ISUCheckBox
    Public WithEvents mskDtPrincipalDe As SUControls.ISUMask
    Public WithEvents mskcdIndicadorFuncional As SUControls.ISUMask
    Public WithEvents txtDsOrganograma As SUControls.ISUMask
    Public WithEvents mskDtPrincipalAte As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtMascara As SUControls.ISUMask
    Public WithEvents mskcdNivelFilial As SUControls.ISUMask
    Public WithEvents trgNivel As SUControls.ISUGrid
    Public WithEvents cmdOrganogramaAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroOrganograma As SUControls.ISUCommandButton
    Public WithEvents cmdProximoOrganograma As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoOrganograma As SUControls.ISUCommandButton

#End Region
    ''' <summary>
    ''' Passes the form to SUControlador, and the code reaches it through MyBase.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
