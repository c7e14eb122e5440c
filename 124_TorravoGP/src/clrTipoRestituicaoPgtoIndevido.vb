' Maintains the rows of TIPO_RESTITUICAO_PGTO_IND through a form, where each row pairs a code and
' description with a verba of category 'D' and an optional GRUPOFALTAAFAST group. On load and
' after a clear, sequencia proposes the lowest free code. Leaving the code field loads any
' existing row, keeps its PKID in glfPkidTpRestituicao and locks the code. If
' PAGAMENTO_INDEVIDO_FUNCIONARIO already points to that PKID, the verba and group fields are
' locked too. The verba and group fields are checked on Leave by private functions that return
' True when they reject a value; Grava inserts or updates by code inside a transaction, Exclui
' deletes unless the PKID is in use, and both clear the form afterwards.
Imports SULibrary

Public Class clrTipoRestituicaoPgtoIndevido
    Inherits SULibrary.SUControlador

#Region "Atributos"

    ''' <summary>
    ''' PKID of the row loaded by mskcdTpRestituicao_Leave, reset to 0 before each lookup so a code
    ''' with no row leaves 0; Exclui and the in-use check read it.
    ''' </summary>
    Dim glfPkidTpRestituicao As Short

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Checks the verba with a chain of queries and stops at the first rejection: the code must
    ''' exist in VERBA, have category 'D', have a formula that meets the three-stage rule, and be
    ''' absent from MOVIMENTOVARIAVEL. Returns True only after a check fails and its message has
    ''' been shown; a verba that passes every check leaves the default False, and mskVerba_Leave
    ''' treats True as "send focus back".
    ''' </summary>
    Private Function funValidacaoVerba(ByVal parcdVerba As Short) As Boolean
        '----------------------------------------------
        'Verifica a existencia da verba
        '-----------------------------------------------
        modSULIB.glbSQL = " SELECT CdVerba FROM VERBA "
        ' parcdVerba is a Short, so only digits are concatenated into the WHERE clause.
        modSULIB.glbSQL = modSULIB.glbSQL & " WHERE CdVerba = " & parcdVerba
        Dim objsql As VBLibrary.DAORecordset


        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUOpenForwardOnly, modSUSQL.glbPlataforma, objsql) Then
            Exit Function
        End If

        If objsql.EOF Then
            modSULIB.supSMsgBox("Verba não cadastrada.", vbExclamation + vbOKOnly)
            funValidacaoVerba = True
            Exit Function
        End If

        ' The recordset is closed before objsql is reused for the next query.
        objsql.Close()

        '----------------------------------------------
        'valida se a tpCategoria da verba eh igual D(Desconto).
        '-----------------------------------------------
        modSULIB.glbSQL = " SELECT CdVerba FROM VERBA "
        modSULIB.glbSQL = modSULIB.glbSQL & " WHERE Tpcategoria = 'D'"
        modSULIB.glbSQL = modSULIB.glbSQL & " AND CdVerba = " & parcdVerba
        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUOpenForwardOnly, modSUSQL.glbPlataforma, objsql) Then
            Exit Function
        End If

        If objsql.EOF Then
            modSULIB.supSMsgBox("A Categoria da Verba deve ser Desconto.", vbExclamation + vbOKOnly)
            funValidacaoVerba = True
            Exit Function
        End If

        objsql.Close()

        ' The verba's formula must have a stage 1 row of type VI or VM, a stage 2 row of CT, VM or
        ' VL, a stage 3 CT row whose constant has Vlconstante 100, and exactly three Baseformula
        ' rows in total. For example, VM at stage 1, VL at stage 2 and CT pointing to a constant
        ' of 100 passes, while any fourth row fails the count test. The lookup list in
        ' mskVerba_ButtonClick applies the same conditions.
        modSULIB.glbSQL = "          SELECT Ve.Cdverba, Ve.Dsabreviada From Verba Ve"
        modSULIB.glbSQL = modSULIB.glbSQL & " WHERE  Ve.Tpcategoria = 'D'"
        modSULIB.glbSQL = modSULIB.glbSQL & "     AND EXISTS(SELECT Cdetapa, Tplancamento From Baseformula As Baseformulatemp"
        modSULIB.glbSQL = modSULIB.glbSQL & "     Where Cdetapa = 1"
        modSULIB.glbSQL = modSULIB.glbSQL & "        AND Tplancamento IN ('VI', 'VM')"
        modSULIB.glbSQL = modSULIB.glbSQL & "        AND Baseformulatemp.Cdformula = Ve.Cdformula)"
        modSULIB.glbSQL = modSULIB.glbSQL & "        AND EXISTS(SELECT Cdetapa, Tplancamento From Baseformula Bfo"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       Where Bfo.cdFormula = Ve.cdFormula"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       AND Bfo.Cdetapa = 2"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       AND Bfo.Tplancamento in('CT','VM','VL'))"
        modSULIB.glbSQL = modSULIB.glbSQL & "        AND EXISTS(SELECT Cdetapa, Tplancamento From Baseformula Bfo"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       INNER JOIN Constantecalculo Cca"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       ON Bfo.Cdconteudo = Cca.Cdconstante"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       Where Bfo.cdFormula = Ve.cdFormula"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       AND Bfo.Cdetapa = 3"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       AND Bfo.Tplancamento = 'CT'"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       AND Cca.Vlconstante = 100)"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       AND Coalesce((SELECT Count(*) From Baseformula"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       WHERE  Baseformula.Cdformula = Ve.Cdformula), 0) = 3"
        modSULIB.glbSQL = modSULIB.glbSQL & "       AND ve.CdVerba = " & parcdVerba


        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUOpenForwardOnly, modSUSQL.glbPlataforma, objsql) Then
            Exit Function
        End If

        If objsql.EOF Then
            modSULIB.supSMsgBox("A Verba deve possuir uma Fórmula que segue as seguintes regras:" & Chr(13) &
                                "1ª parcela deve possuir uma Verba com Valor Integral (VI) ou Valor Mensal (VM);" & Chr(13) &
                                "2ª parcela deve possuir um Lançamento CT, VM ou VL que indicará o limite máximo de desconto;" & Chr(13) &
                                "3ª parcela deve possuir uma Constante de Cálculo (CT) com valor 100." & Chr(13), vbExclamation + vbOKOnly)
            funValidacaoVerba = True
            Exit Function
        End If

        objsql.Close()

        '-----------------------------------------------
        'valida se a tipo de categoria da verba eh igual a D-Desconto
        '-----------------------------------------------
        modSULIB.glbSQL = " SELECT CdVerba FROM VERBA "
        modSULIB.glbSQL = modSULIB.glbSQL & " WHERE Tpcategoria = 'D'"
        modSULIB.glbSQL = modSULIB.glbSQL & " AND CdVerba = " & parcdVerba
        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUOpenForwardOnly, modSUSQL.glbPlataforma, objsql) Then
            Exit Function
        End If

        If objsql.EOF Then
            modSULIB.supSMsgBox("A Categoria da Verba deve ser Desconto.", vbExclamation + vbOKOnly)
            funValidacaoVerba = True
            Exit Function
        End If
        objsql.Close()
        '-----------------------------------------------
        'valida se a verba nao esta cadastrada no Movimento Variavel
        '-----------------------------------------------
        modSULIB.glbSQL = "SELECT CdVerba FROM MOVIMENTOVARIAVEL WHERE CdVerba = " & parcdVerba
        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUOpenForwardOnly, modSUSQL.glbPlataforma, objsql) Then
            Exit Function
        End If

        If Not objsql.EOF Then
            modSULIB.supSMsgBox("Verba não pode ser usada no Movimento Variável.", vbExclamation + vbOKOnly)
            funValidacaoVerba = True
            Exit Function
        Else
            objsql.Close()

        End If


    End Function

    ''' <summary>
    ''' Follows the same True-means-rejected convention as funValidacaoVerba. parCdGrupo is untyped,
    ''' so Val turns the field text into a number before it enters the SQL; "12abc" becomes 12.
    ''' </summary>
    Private Function funValidaGrupoFaltasAfas(ByVal parCdGrupo) As Boolean
        funValidaGrupoFaltasAfas = False

        modSULIB.glbSQL = " SELECT CdGrupo FROM GRUPOFALTAAFAST "
        modSULIB.glbSQL = modSULIB.glbSQL & " WHERE CdGrupo = " & Val(parCdGrupo)

        Dim objsql As VBLibrary.DAORecordset

        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUOpenForwardOnly, modSUSQL.glbPlataforma, objsql) Then
            Exit Function
        End If

        If objsql.EOF Then
            modSULIB.supSMsgBox("Grupo não cadastrado.", vbExclamation + vbOKOnly)
            funValidaGrupoFaltasAfas = True
            Exit Function
        Else
            objsql.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns True when at least one PAGAMENTO_INDEVIDO_FUNCIONARIO row references the given PKID,
    ''' meaning the type is in use; here True is not an error. If the query cannot be opened, the
    ''' result stays False.
    ''' </summary>
    Private Function funVerMovTpRestituicao(ByVal parPkid As Short) As Boolean
        funVerMovTpRestituicao = False

        modSULIB.glbSQL = "SELECT FK_TIPO_RESTITUICAO_PGTO_IND FROM PAGAMENTO_INDEVIDO_FUNCIONARIO"
        modSULIB.glbSQL = modSULIB.glbSQL & " WHERE FK_TIPO_RESTITUICAO_PGTO_IND = " & parPkid

        Dim objsql As VBLibrary.DAORecordset

        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUOpenForwardOnly, modSUSQL.glbPlataforma, objsql) Then
            If Not objsql.EOF Then
                funVerMovTpRestituicao = True
            End If
            objsql.Close()
        End If

    End Function

    ''' <summary>
    ''' Applies the standard form properties before proposing the first free code.
    ''' </summary>
    Public Sub Form_Load()
        On Error GoTo L1

        Call modGPLIB.ajustaPropriedadesPadrao(Me.Form)
        Call sequencia()

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Proposes the lowest unused code. The first branch gives 1 when the table has rows but no
    ''' code 1; the second gives the smallest existing code whose successor is missing, plus one;
    ''' the ascending sort puts the lower candidate first. For codes 1, 2, 4: the first branch is
    ''' empty, codes 2 and 4 lack successors, so MIN is 2 and the result is 3. For codes 2, 3 the
    ''' candidates are 1 and 4, and 1 is taken.
    ''' </summary>
    Private Sub sequencia()
        'localiza o Menor Codigo Disponivel para o incremento automatico
        modSULIB.glbSQL = " SELECT 1 AS UltimoCod FROM TIPO_RESTITUICAO_PGTO_IND WHERE NOT EXISTS (SELECT 1 FROM TIPO_RESTITUICAO_PGTO_IND WHERE CD_TP_RESTITUICAO = 1)"
        modSULIB.glbSQL = modSULIB.glbSQL & " Union"
        modSULIB.glbSQL = modSULIB.glbSQL & " SELECT MIN(CD_TP_RESTITUICAO)+1 as UltimoCod"
        modSULIB.glbSQL = modSULIB.glbSQL & " FROM TIPO_RESTITUICAO_PGTO_IND TP1"
        modSULIB.glbSQL = modSULIB.glbSQL & " WHERE Not Exists (SELECT 1 FROM TIPO_RESTITUICAO_PGTO_IND TP2"
        modSULIB.glbSQL = modSULIB.glbSQL & " WHERE (TP1.CD_TP_RESTITUICAO +1) = TP2.CD_TP_RESTITUICAO )"
        modSULIB.glbSQL = modSULIB.glbSQL & " ORDER BY UltimoCod ASC"

        Dim objsql As VBLibrary.DAORecordset
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUOpenForwardOnly, modSUSQL.glbPlataforma, objsql) Then
            If Not objsql.EOF Then
                ' A candidate above 9999 is not used; the field falls back to "1".
                If objsql("UltimoCod").Value <= 9999 Then
                    Me.mskcdTpRestituicao.Text = objsql("UltimoCod").Value
                Else
                    Me.mskcdTpRestituicao.Text = "1"
                End If
            Else
                Me.mskcdTpRestituicao.Text = "1"
            End If
            objsql.Close()
        End If
    End Sub

    Private Sub mskcdAusencia_Change()

    End Sub

    ''' <summary>
    ''' Opens the shared lookup for restitution types, sorted by description.
    ''' </summary>
    Public Sub mskcdTpRestituicao_ButtonClick()
        On Error GoTo L1

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' supConsultaTabela reads these module-level globals, so every one must be set before the
        ' call; each lookup handler overwrites them.
        modSULIB.glbTituloConsulta = "Tipo de Restituição de Pagamento Indevido"
        modSULIB.glbNomeTabela = "TIPO_RESTITUICAO_PGTO_IND"
        modSULIB.glbCampo = "[CD_TP_RESTITUICAO][DS_TP_RESTITUICAO]"
        modSULIB.glbNomeColunas = "[Código] [Descrição]"
        modSULIB.glbRetorno = "CD_TP_RESTITUICAO"
        modSULIB.glbSQL = "SELECT CD_TP_RESTITUICAO, DS_TP_RESTITUICAO FROM TIPO_RESTITUICAO_PGTO_IND ORDER BY DS_TP_RESTITUICAO"
        modSULIB.glbNomeDatabase = ""
        modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

        Call modSULIB.supConsultaTabela("", Nothing)

        Call modSULIB.supVoltaCampo(Me.mskcdTpRestituicao)

        ' An empty glbItemSelect means the lookup closed without a choice, and the field is left
        ' unchanged.
        If glbItemSelect <> "" Then
            Me.mskcdTpRestituicao.Text = glbItemSelect
            ' Sends a Tab so focus moves on, as if the user had tabbed out of the field.
            Call modRotinas.SendKeys("{TAB}", False)
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the row for the typed code into the form, or leaves the fields for a new row when none
    ''' exists. In both cases the code field is then locked.
    ''' </summary>
    Public Sub mskcdTpRestituicao_Leave()
        On Error GoTo L1
        If Not supValidaCampo(Me.mskcdTpRestituicao) Then Exit Sub
        If Not supCampoPreenchido(Me.mskcdTpRestituicao) Then Exit Sub


        ' Cleared first so a code with no row cannot keep the PKID of a previously loaded one.
        glfPkidTpRestituicao = 0

        'Se esta preenchido, entao deve
        'ler o tabelao da database em questao
        modSULIB.glbSQL = "SELECT * FROM Tipo_restituicao_pgto_ind WHERE CD_TP_RESTITUICAO = " & Val(Me.mskcdTpRestituicao.Text)

        Dim objsql As VBLibrary.DAORecordset

        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUOpenForwardOnly, modSUSQL.glbPlataforma, objsql) Then
            Exit Sub
        End If

        'Move os campos do TABELAO para aquilo que mapeia o form
        If Not objsql.EOF Then
            ' Fills the form from the row; each description is fetched again through
            ' BuscaDescricao from its own table, VERBA or GRUPOFALTAAFAST.
            glfPkidTpRestituicao = objsql("PKID").Value
            Me.mskdsTpRestituicao.Text = objsql("DS_TP_RESTITUICAO").Value
            Me.mskVerba.Text = objsql("CD_VERBA_RESTITUICAO").Value
            Me.mskVerba.Description = BuscaDescricao("Verba", Me.mskVerba.Text, "Cdverba", "Dsabreviada", "")
            Me.mskGrupoFaltasAfas.Text = objsql("CD_GRUPO_FALTAS_AFASTAMENTOS").Value
            Me.mskGrupoFaltasAfas.Description = BuscaDescricao("GRUPOFALTAAFAST", Me.mskGrupoFaltasAfas.Text, "CdGrupo", "NmGrupo", "")
            ' Exclui is enabled only when an existing row was found; Grava is enabled below for
            ' both new and existing codes.
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(form, False, False)
        End If
        'Libera o record
        objsql.Close()

        ' Once payments reference this type, its verba and group can no longer be edited. A new
        ' code passes PKID 0 here.
        If funVerMovTpRestituicao(glfPkidTpRestituicao) Then
            Me.mskVerba.Enabled = False
            Me.mskGrupoFaltasAfas.Enabled = False
        End If

        ' Locking the code keeps the key Grava and Exclui use fixed until sbbButtonBar_Limpa
        ' enables it again.
        Me.mskcdTpRestituicao.Enabled = False
        Call modSULIB.supVoltaCampo(Me.mskdsTpRestituicao)
        Me.sbbButtonBar.Buttons("Grava").Enabled = modSULIB.supPermiteGravacao(Me.form, False, False)

        Exit Sub
L1:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskdsTpRestituicao_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo L1

        Select Case KeyAscii
            'Verifica se foi a tecla enter
            Case 13
                ' Setting KeyAscii to 0 discards Enter, so it is not passed on to the description
                ' field.
                KeyAscii = 0
        End Select

        Exit Sub
L1:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskdsTpRestituicao_Leave()
        On Error GoTo L1

        If Not supValidaCampo(Me.mskdsTpRestituicao) Then Exit Sub
        ' The result is ignored here; Grava still refuses an empty description.
        Call supCampoPreenchido(Me.mskdsTpRestituicao)

        Exit Sub
L1:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the lookup for groups; a chosen code also gets its description filled in before Tab
    ''' moves focus on.
    ''' </summary>
    Public Sub mskGrupoFaltasAfas_ButtonClick()
        On Error GoTo L1

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        modSULIB.glbTituloConsulta = "Grupo de Faltas e Afastamentos para Suspensão"
        modSULIB.glbNomeTabela = "GRUPOFALTAAFAST"
        modSULIB.glbCampo = "CdGrupo @NmGrupo"
        modSULIB.glbNomeColunas = "[Código] [Descrição]"
        modSULIB.glbRetorno = "CdGrupo"
        modSULIB.glbSQL = "SELECT CdGrupo, NmGrupo FROM GRUPOFALTAAFAST"
        modSULIB.glbNomeDatabase = ""
        modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

        Call modSULIB.supConsultaTabela("", Nothing)

        Call modSULIB.supVoltaCampo(Me.mskGrupoFaltasAfas)

        If glbItemSelect <> "" Then
            Me.mskGrupoFaltasAfas.Text = glbItemSelect
            Me.mskGrupoFaltasAfas.Description = BuscaDescricao("GRUPOFALTAAFAST", Me.mskGrupoFaltasAfas.Text, "CdGrupo", "NmGrupo", "")
            Call modRotinas.SendKeys("{TAB}", False)
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskGrupoFaltasAfas_Leave()
        On Error GoTo L1

        If Not supValidaCampo(Me.mskGrupoFaltasAfas) Then Exit Sub

        ' An empty or zero group skips validation because the group is optional: Grava does not
        ' require it and Val("") writes 0.
        If Val(Me.mskGrupoFaltasAfas.Text) = 0 Then Exit Sub

        ' A rejected group sends focus back to the field, and its description is not refreshed.
        If funValidaGrupoFaltasAfas(Me.mskGrupoFaltasAfas.Text) Then
            Call supVoltaCampo(Me.mskGrupoFaltasAfas)
            Exit Sub
        End If

        Me.mskGrupoFaltasAfas.Description = BuscaDescricao("GRUPOFALTAAFAST", Me.mskGrupoFaltasAfas.Text, "CdGrupo", "NmGrupo", "")

        Exit Sub
L1:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the verba lookup, limited to verbas that would pass funValidacaoVerba, so anything
    ''' picked here also passes the Leave check.
    ''' </summary>
    Public Sub mskVerba_ButtonClick()
        On Error GoTo L1

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        modSULIB.glbTituloConsulta = "Verba"
        modSULIB.glbNomeTabela = "Verba"
        modSULIB.glbCampo = "CdVerba @DsAbreviada"
        modSULIB.glbNomeColunas = "[Código] [Descrição]"
        modSULIB.glbRetorno = "CdVerba"
        modSULIB.glbSQL = "          SELECT Ve.Cdverba, Ve.Dsabreviada From Verba Ve"
        modSULIB.glbSQL = modSULIB.glbSQL & " WHERE  Ve.Tpcategoria = 'D'"
        modSULIB.glbSQL = modSULIB.glbSQL & "     AND EXISTS(SELECT Cdetapa, Tplancamento From Baseformula As Baseformulatemp"
        modSULIB.glbSQL = modSULIB.glbSQL & "     Where Cdetapa = 1"
        modSULIB.glbSQL = modSULIB.glbSQL & "        AND Tplancamento IN ('VI', 'VM')"
        modSULIB.glbSQL = modSULIB.glbSQL & "        AND Baseformulatemp.Cdformula = Ve.Cdformula)"
        modSULIB.glbSQL = modSULIB.glbSQL & "        AND EXISTS(SELECT Cdetapa, Tplancamento From Baseformula Bfo"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       Where Bfo.cdFormula = Ve.cdFormula"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       AND Bfo.Cdetapa = 2"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       AND Bfo.Tplancamento in('CT','VM','VL'))"
        modSULIB.glbSQL = modSULIB.glbSQL & "                       AND EXISTS(SELECT Cdetapa, Tplancamento From Baseformula Bfo"
        modSULIB.glbSQL = modSULIB.glbSQL & "                                      INNER JOIN Constantecalculo Cca"
        modSULIB.glbSQL = modSULIB.glbSQL & "                                      ON Bfo.Cdconteudo = Cca.Cdconstante"
        modSULIB.glbSQL = modSULIB.glbSQL & "                                      Where Bfo.cdFormula = Ve.cdFormula"
        modSULIB.glbSQL = modSULIB.glbSQL & "                                      AND Bfo.Cdetapa = 3"
        modSULIB.glbSQL = modSULIB.glbSQL & "                                      AND Bfo.Tplancamento = 'CT'"
        modSULIB.glbSQL = modSULIB.glbSQL & "                                      AND Cca.Vlconstante = 100)"
        modSULIB.glbSQL = modSULIB.glbSQL & "                                      AND Coalesce((SELECT Count(*) From Baseformula"
        modSULIB.glbSQL = modSULIB.glbSQL & "                                      WHERE  Baseformula.Cdformula = Ve.Cdformula), 0) = 3"
        ' Does the same job as the last step of funValidacaoVerba: verbas already used in
        ' MOVIMENTOVARIAVEL are left out of the list.
        modSULIB.glbSQL = modSULIB.glbSQL & "    AND NOT EXISTS(SELECT * FROM MOVIMENTOVARIAVEL WHERE MOVIMENTOVARIAVEL.CdVerba = ve.CdVerba)"
        modSULIB.glbNomeDatabase = ""
        modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

        Call modSULIB.supConsultaTabela("", Nothing)

        Call modSULIB.supVoltaCampo(Me.mskVerba)

        If glbItemSelect <> "" Then
            Me.mskVerba.Text = glbItemSelect
            Me.mskVerba.Description = BuscaDescricao("Verba", Me.mskVerba.Text, "Cdverba", "Dsabreviada", "")
            Call modRotinas.SendKeys("{TAB}", False)
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskVerba_Leave()
        On Error GoTo L1

        If Not supValidaCampo(Me.mskVerba) Then Exit Sub

        If Not supCampoPreenchido(Me.mskVerba) Then Exit Sub

        ' The Text is converted implicitly to the Short parameter, so text that cannot convert
        ' raises an error, which goes to L1.
        If funValidacaoVerba(Me.mskVerba.Text) Then
            Call supVoltaCampo(Me.mskVerba)
            Exit Sub
        End If

        ' The description is filled in only after all verba checks pass.
        Me.mskVerba.Description = BuscaDescricao("Verba", Me.mskVerba.Text, "Cdverba", "Dsabreviada", "")

        Exit Sub
L1:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes the loaded type by code, after the in-use check, user confirmation and
    ''' authorization, inside a transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        ' The permission check runs before the error handler is installed.
        If Not supPermiteExclusao(Me.form, False, True) Then Exit Sub

        On Error GoTo L1

        ' A type referenced by payments cannot be deleted; the code field is unlocked so another
        ' code can be chosen.
        If funVerMovTpRestituicao(glfPkidTpRestituicao) Then
            modSULIB.supSMsgBox("Tipo de Restituição de Pagamento Indevido possui movimentações.", vbExclamation + vbOKOnly)
            Me.mskcdTpRestituicao.Enabled = True
            Call modSULIB.supVoltaCampo(Me.mskcdTpRestituicao)
            Exit Sub
        End If

        If Not supConfirmaExclusao() Then Exit Sub

        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The DELETE and the commit are inside this transaction; the log and form clear run only
        ' after a successful commit.
        supBeginTrans()

        modSULIB.glbSQL = "DELETE FROM Tipo_restituicao_pgto_ind WHERE CD_TP_RESTITUICAO = " & Val(Me.mskcdTpRestituicao.Text)

        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUExecuteNonQuery, modSUSQL.glbPlataforma) Then GoTo L1

        modSUSQL.supCommitTrans()

        modSULIB.supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC TIPO_RESTITUICAO_PGTO_IND - CD_TP_RESTITUICAO:" & Me.mskcdTpRestituicao.Text)

        modSULIB.supLimpaForm(Me.form)

        Exit Sub
L1:
        ' supVerificaErro decides the outcome: 1 retries the failing statement through Resume, and
        ' 2 clears the form and restores the pointer.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.form)
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Saves the form as a row keyed by the code, inserting it when the code is new and updating it
    ''' otherwise, then commits and clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        'declara o objeto recordset
        Dim objsql As VBLibrary.DAORecordset

        ' Runtime errors anywhere in this method go to L2; L1 is reached only through the explicit
        ' GoTo after a failed INSERT or UPDATE.
        On Error GoTo L2

        If Not supPermiteGravacao(Me.form, False, True) Then Exit Sub

        If Not supCampoPreenchido(Me.mskcdTpRestituicao) Then Exit Sub

        If Not supCampoPreenchido(Me.mskdsTpRestituicao) Then Exit Sub

        ' The group is not required; an empty group is stored as Val("") = 0.
        If Not supCampoPreenchido(Me.mskVerba) Then Exit Sub

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The existence check and the write share this transaction.
        supBeginTrans()

        'Verificando se já existe o Tipo de Restituição
        modSULIB.glbSQL = "SELECT * FROM Tipo_restituicao_pgto_ind WHERE CD_TP_RESTITUICAO = " & Val(Me.mskcdTpRestituicao.Text)
        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUOpenForwardOnly, modSUSQL.glbPlataforma, objsql) Then Exit Sub

        ' No row for the code means a new type; otherwise the existing row is updated and its code
        ' is kept.
        If objsql.EOF Then

            modSULIB.glbSQL = "INSERT INTO Tipo_restituicao_pgto_ind ("
            modSULIB.glbSQL = modSULIB.glbSQL & "CD_TP_RESTITUICAO, "
            modSULIB.glbSQL = modSULIB.glbSQL & "DS_TP_RESTITUICAO, "
            modSULIB.glbSQL = modSULIB.glbSQL & "CD_VERBA_RESTITUICAO, "
            modSULIB.glbSQL = modSULIB.glbSQL & "CD_GRUPO_FALTAS_AFASTAMENTOS) "
            modSULIB.glbSQL = modSULIB.glbSQL & "VALUES ("
            modSULIB.glbSQL = modSULIB.glbSQL & Val(Me.mskcdTpRestituicao.Text)
            ' The description passes through supDuplicaAspas and is then wrapped in Chr(34) double
            ' quotes, unlike the numeric fields, which go through Val.
            modSULIB.glbSQL = modSULIB.glbSQL & ", " & Chr(34) & modSULIB.supDuplicaAspas(Me.mskdsTpRestituicao.Text) & Chr(34) & ""
            modSULIB.glbSQL = modSULIB.glbSQL & ", " & Val(Me.mskVerba.Text) & ""
            modSULIB.glbSQL = modSULIB.glbSQL & ", " & Val(Me.mskGrupoFaltasAfas.Text) & ""
            modSULIB.glbSQL = modSULIB.glbSQL & ")"

            If modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUExecuteNonQuery, modSUSQL.glbPlataforma) Then GoTo L1

            ' The log result is not acted upon; the insert still commits.
            If Not modSULIB.supLogAtualizacao(Me.sbbButtonBar.Menu, "INC TIPO_RESTITUICAO_PGTO_IND - CD_TP_RESTITUICAO:" & Me.mskcdTpRestituicao.Text) Then

            End If

        Else
            'O Registro ja Existe
            modSULIB.glbSQL = "UPDATE Tipo_restituicao_pgto_ind SET "
            modSULIB.glbSQL = modSULIB.glbSQL & " DS_TP_RESTITUICAO = " & Chr(34) & modSULIB.supDuplicaAspas(Me.mskdsTpRestituicao.Text) & Chr(34) & ""
            modSULIB.glbSQL = modSULIB.glbSQL & ", CD_VERBA_RESTITUICAO = " & Val(Me.mskVerba.Text) & ""
            modSULIB.glbSQL = modSULIB.glbSQL & ", CD_GRUPO_FALTAS_AFASTAMENTOS = " & Val(Me.mskGrupoFaltasAfas.Text) & ""
            ' The code appears only in the WHERE clause, so an update never changes a row's key.
            modSULIB.glbSQL = modSULIB.glbSQL & " WHERE CD_TP_RESTITUICAO = " & Val(Me.mskcdTpRestituicao.Text)

            If modSUSQL.supCreateRecordset(modSULIB.glbSQL, Nothing, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUExecuteNonQuery, modSUSQL.glbPlataforma) Then GoTo L1

            modSULIB.supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT TIPO_RESTITUICAO_PGTO_IND - CD_TP_RESTITUICAO:" & Me.mskcdTpRestituicao.Text)

        End If

        ' The commit comes before the form clear, so the saved values are no longer on screen once
        ' the write is final.
        modSUSQL.supCommitTrans()
        modSULIB.supLimpaForm(Me.form)
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.form)
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Case Else

        End Select
        Exit Sub

L2:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Resets the form for a new entry: both actions are disabled until a code is entered, all
    ''' fields are emptied, the fields the Leave handlers locked are enabled, and a fresh free code
    ''' is proposed.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo L1

        Me.sbbButtonBar.Buttons("Grava").Enabled = False
        Me.sbbButtonBar.Buttons("Exclui").Enabled = False

        Me.mskcdTpRestituicao.Clear()
        Me.mskdsTpRestituicao.Clear()
        Me.mskVerba.Clear()
        Me.mskGrupoFaltasAfas.Clear()

        Me.mskcdTpRestituicao.Enabled = True
        Call modSULIB.supVoltaCampo(Me.mskcdTpRestituicao)
        Me.mskVerba.Enabled = True
        Me.mskGrupoFaltasAfas.Enabled = True

        ' Recomputed every time, because a save or delete may have changed which code is lowest
        ' and free.
        Call sequencia()

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Passes the form to SUControlador, which the inherited members such as Form use.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

#End Region

#Region "Controles"

    ''' <summary>
    ''' These mask fields and the button bar belong to the form; the handlers above are named after
    ''' them.
    ''' </summary>
    Public WithEvents mskcdTpRestituicao As SUControls.ISUMask

    Public WithEvents mskdsTpRestituicao As SUControls.ISUMask

    Public WithEvents mskVerba As SUControls.ISUMask

    Public WithEvents mskGrupoFaltasAfas As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

#End Region

End Class
