' Adds a "Tipo de Situação" code field to a host form and keeps, in TCMG_AFASTAMENTO_VERBA, which
' TCE absence type is linked to each absence reason and interval. Init must run first, because it
' stores the form and creates mskTipoSituacao, which every later method reads or writes. Ler fills
' the field, either from the parameter container or from the stored link. Gravar turns the typed
' code into a TCMG_TIPO_AFASTAMENTO PKID and then inserts, updates or deletes the link row. Most
' queries pass through the shared globals glbSQL and glbSnapShot, so each reader closes
' glbSnapShot before the next query reuses it.
Imports System.Math
Imports System.Linq
Imports GP.DAO
Imports System.Windows.Forms
Imports System.ComponentModel
Imports GP.Comum.DTO
Imports SULibrary

Friend Class clsTriggerTCEMGMotivoAfastVerba : Implements ITriggerTCE

    'PROPRIEDADES TELA PARA TCE-SC
    Private Const HEIGHT_CAMPOS_TCE As Short = 400
    Private WithEvents fraInfoFENRETEC As VBLibrary.VB6Frame
    ''' <summary>
    ''' Created at run time in Init. Text holds CD_TIPO_AFASTAMENTO and Description holds
    ''' DS_TIPO_FASTAMENTO. WithEvents is what lets the Handles clauses below receive its events.
    ''' </summary>
    Private WithEvents mskTipoSituacao As SUControls.SUMask
    Private WithEvents FORM_ME As VBLibrary.VB6Form
    Private locTabItens() As String

    'EXECUTAR COM EVENTOS PARA INCLUIR CONTROLES NA TELA
    Public Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento

    End Sub

    ' Propriedades UI'
    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ' Critica da telas antes de procurar registros
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos

        ' Returns False only when the field is blank or whitespace, after warning the user and
        ' returning focus to it. A typed "0" passes this check.
        Dim blnRetorno As Boolean = True

        'SITUAÇÂO'
        If Trim(mskTipoSituacao.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskTipoSituacao)
            blnRetorno = False
        End If

        Return blnRetorno

    End Function

    ' Ao sair do formulario'
    Private Function Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica

        Return True

    End Function

    ' Iniciando variavres de controle
    Private Sub Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init

        Dim ctrFraGeral As Control
        Dim SSTab1 As Control

        FORM_ME = parForm

        ' The host form must contain controls named FraGeral and SSTab1 somewhere in its tree.
        ' Otherwise FirstOrDefault yields Nothing and the height changes below throw.
        ctrFraGeral = FORM_ME.Controls.Find("FraGeral", True).FirstOrDefault()
        SSTab1 = FORM_ME.Controls.Find("SSTab1", True).FirstOrDefault()

        Me.mskTipoSituacao = CType(parForm.Controls6.Add("suMask.ocxMask", "mskTipoSituacao", Nothing), SUControls.SUMask)

        ' The form, tab and frame are enlarged to make room for the new row.
        FORM_ME.Height = 9750
        SSTab1.Height = SSTab1.Height + 90
        ctrFraGeral.Height = ctrFraGeral.Height + 70

        With (mskTipoSituacao)
            .Visible = True
            .Caption = "Tipo de Situação para o TCE:"
            .Top = 2600
            .Left = 236
            .Width = 7900
            .Height = 285
            .Alignment = SUControls.SUMaskAlignment.suMaskAlignmentLeft
            ' Integer data with mask "##" limits the code to two digits, 0 to 99.
            .DataType = SUControls.SUMaskDataType.suMaskDataTypeInteger
            .HelpButton = True
            .DisableCaptionDescription = True
            .DescriptionLength = 30
            .Mask = "##"
        End With

        parForm.Controls.Remove(mskTipoSituacao)
        ctrFraGeral.Controls.Add(mskTipoSituacao)

    End Sub

    'Carrega dados na tela
    Private Sub Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler
        Dim codigoAfastamento As Integer

        supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        ' Clears the field first so a code from the previously shown record cannot remain.
        clsTriggerTCE_LimparForm()

        ' A numeric, non-zero CdTipoAfastamento in the container takes priority. For example, "5"
        ' sets Text to 5 and the Leave check loads its description with no link query. "0" or a
        ' non-numeric value falls through to the stored link.
        If parParametros.FieldExists("CdTipoAfastamento") Then
            Dim CodigoAfastamentoStr = parParametros.FieldByName("CdTipoAfastamento").AsString
            If Integer.TryParse(CodigoAfastamentoStr, codigoAfastamento) AndAlso Trim(parParametros.FieldByName("CdTipoAfastamento").AsString) <> "0" Then
                mskTipoSituacao.Text = Val(parParametros.FieldByName("CdTipoAfastamento").AsString)
                mskTipoSituacao_Leave()
                Exit Sub
            End If
        End If

        ' Joins the link row to its type so the field shows the user-facing code and description
        ' rather than the PKID. Val turns a missing number into 0.
        glbSQL = "         SELECT TIPO_AFAST.CD_TIPO_AFASTAMENTO,TIPO_AFAST.DS_TIPO_FASTAMENTO "
        glbSQL = glbSQL & "  FROM TCMG_AFASTAMENTO_VERBA AS AFAST_VERBA "
        glbSQL = glbSQL & " INNER JOIN TCMG_TIPO_AFASTAMENTO TIPO_AFAST ON TIPO_AFAST.PKID = AFAST_VERBA.FK_TIPO_AFASTAMENTO "
        glbSQL = glbSQL & " WHERE FK_MOTIVOAFASTAMENTO =  " & Val(parParametros.FieldByName("CdAfastamento").AsString)
        glbSQL = glbSQL & "   AND SQINTERVALO =  " & Val(parParametros.FieldByName("SqIntervalo").AsString)

        ' If the query fails, the mouse pointer is restored and the field stays blank.
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynamicEmpresa, glbPlataforma) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            mskTipoSituacao.Text = glbSnapShot("CD_TIPO_AFASTAMENTO").Value
            mskTipoSituacao.Description = glbSnapShot("DS_TIPO_FASTAMENTO").Value
        End If

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Turns a user-facing type code into the PKID stored in the link table, which is narrowed to
    ''' Short here.
    ''' </summary>
    Private Function BuscarIDTipoAfastamentoTCE(cdTipoAfastamento As Integer) As Short

        Dim sql As String = "SELECT PKID from TCMG_TIPO_AFASTAMENTO AS TIPO_AFAST"
        Dim cntResultadoTipo As New SULibrary.clsContainer

        sql &= " WHERE TIPO_AFAST.CD_TIPO_AFASTAMENTO = " & CStr(cdTipoAfastamento)

        cntResultadoTipo.LoadFromSQL(sql, modComum.glbDatabaseEmpresaODBC)

        Return cntResultadoTipo.Fields("PKID").AsInteger

    End Function

    ''' <summary>
    ''' Uses the type code from the parameters, not from the screen. No row and PKID 0 does nothing.
    ''' No row otherwise inserts. A row with PKID 0 is deleted. A row already holding this PKID does
    ''' nothing. Any other case updates. Returns True on success, False on an error or a failed
    ''' statement.
    ''' </summary>
    Private Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim sqintervalo As String
        Dim selectSQL As String
        Dim cdAfastamento As String
        Dim pkTipoAfastamento As Short

        On Error GoTo ERR_LOAD

        pkTipoAfastamento = BuscarIDTipoAfastamentoTCE(Val(parParametros.FieldByName("CdTipoAfastamento").AsString))
        cdAfastamento = CStr(Val(parParametros.FieldByName("CdAfastamento").AsString))
        sqintervalo = CStr(Val(parParametros.FieldByName("SqIntervalo").AsString))

        ' Verifica se existe o registro
        selectSQL = String.Format("SELECT FK_TIPO_AFASTAMENTO AS Tipo, FK_MOTIVOAFASTAMENTO AS Motivo FROM TCMG_AFASTAMENTO_VERBA
        WHERE FK_MOTIVOAFASTAMENTO = {0}
          AND SQINTERVALO =  {1}", cdAfastamento, sqintervalo)

        Dim rst As VBLibrary.DAORecordset

        ' Comparing the negated result to 0 makes this branch run when the select succeeds.
        If (Not supCreateRecordset(selectSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynamicEmpresa, glbPlataforma, rst)) = 0 Then

            If rst.EOF Then         ' Não achou o registro

                ' Verifica se é uma tentatica de gravar em branco
                If pkTipoAfastamento = 0 Then   ' Lancamento vazio
                    Return True
                End If

                selectSQL = String.Format("INSERT INTO TCMG_AFASTAMENTO_VERBA (FK_MOTIVOAFASTAMENTO, FK_TIPO_AFASTAMENTO, SQINTERVALO) VALUES ({0}", cdAfastamento)
                selectSQL += String.Format(", {0}, {1})", pkTipoAfastamento, sqintervalo)

            Else

                If pkTipoAfastamento = 0 Then
                    'Exclui o registro
                    selectSQL = String.Format("DELETE FROM TCMG_AFASTAMENTO_VERBA 
                        WHERE FK_MOTIVOAFASTAMENTO = {0}
                         AND  SQINTERVALO = {1}", cdAfastamento, sqintervalo)
                Else

                    ' Tipo is the stored PKID. For example, stored 3 and new 3 returns True
                    ' without writing anything.
                    If pkTipoAfastamento = rst("Tipo").Value Then   ' Valores são os mesmos, não faz nada
                        Return True
                    End If

                    selectSQL = "UPDATE TCMG_AFASTAMENTO_VERBA SET "
                    selectSQL += String.Format("FK_TIPO_AFASTAMENTO = {0} ", pkTipoAfastamento)
                    selectSQL += String.Format("WHERE FK_MOTIVOAFASTAMENTO = {0} ", cdAfastamento)
                    selectSQL += String.Format("AND SQINTERVALO = {0}", sqintervalo)


                End If


            End If

            ' If this statement fails, execution falls through to ERR_LOAD and returns False.
            If supCreateRecordset(selectSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShotEmpresa, glbPlataforma) Then
                Return True
            End If
        End If

        ' Erro
ERR_LOAD:
        ' Reached both by On Error jumps and by falling out of the branches above. It resets the
        ' pointer before failing.
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Return False

    End Function

    ' Clique em botao de consulta de tabelas
    Private Sub mskTipoSituacao_ButtonClick() Handles mskTipoSituacao.ButtonClick

        ' These globals configure the generic lookup run by supConsultaTabela: title, table,
        ' fields, column headers, widths, and the columns handed back.
        glbTituloConsulta = "Tipo de Situação"
        glbNomeTabela = "TCMG_TIPO_AFASTAMENTO"
        glbCampo = "[CD_TIPO_AFASTAMENTO]@[DS_TIPO_FASTAMENTO]"
        glbNomeColunas = "[Código][Descrição]"
        glbTamanhoColunas = "10 80"
        glbRetorno = "[CD_TIPO_AFASTAMENTO][DS_TIPO_FASTAMENTO]"

        glbNomeDatabase = ""

        glbConnect = glbDatabaseEmpresaODBC.Connect

        glbSQL = " SELECT CD_TIPO_AFASTAMENTO,DS_TIPO_FASTAMENTO FROM TCMG_TIPO_AFASTAMENTO"
        glbSQL = glbSQL & " ORDER BY CD_TIPO_AFASTAMENTO"

        supConsultaTabela()

        ' supRetiraRetorno is called twice. It yields the code first and then the description, in
        ' the order listed in glbRetorno. TAB moves focus on. Clearing glbItemSelect keeps a later
        ' lookup from reusing this selection.
        If glbItemSelect <> "" Then
            mskTipoSituacao.Text = supRetiraRetorno()
            mskTipoSituacao.Description = supRetiraRetorno()
            SendKeys("{TAB}", True)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ' Saindo do campo
    Private Sub mskTipoSituacao_Leave() Handles mskTipoSituacao.Leave

        ' Verifica se o conteudo é valido'
        If supValidaCampo(mskTipoSituacao) = False Then
            Exit Sub
        End If

        ' A code of 0 counts as "no type", so it skips the lookup and keeps no description.
        If Val(Me.mskTipoSituacao.Text) = 0 Then
            Exit Sub
        End If

        ' Valida tabela glbDatabaseEmpresaODBC'
        If Not supCreateRecordset("SELECT * FROM TCMG_TIPO_AFASTAMENTO WHERE CD_TIPO_AFASTAMENTO = " & Val(Me.mskTipoSituacao.Text), False, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.DynamicEmpresa, glbPlataforma) Then
            Exit Sub
        End If

        ' An unknown code warns and refocuses the field. glbSnapShot is closed on both paths.
        If Not glbSnapShot.EOF Then
            Me.mskTipoSituacao.Description = glbSnapShot("DS_TIPO_FASTAMENTO").Value
        Else
            supSMsgBox("Tipo de Situação não cadastrada.", vbExclamation)
            supVoltaCampo(Me.mskTipoSituacao)
            glbSnapShot.Close()
            Exit Sub
        End If

        ' Fecha snapshot'
        glbSnapShot.Close()

    End Sub

    'Excluindo'
    Private Function Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir

        Dim Afastamento As String
        Dim blnRetorno As Boolean = True

        On Error GoTo ERR_EXCLUIR

        ' Deletes the links for every interval of this reason, not just one SqIntervalo. A failed
        ' delete falls into ERR_EXCLUIR and returns False.
        Afastamento = Val(parParametros.FieldByName("CdAfastamento").AsString)

        glbSQL = "DELETE "
        glbSQL &= " FROM TCMG_AFASTAMENTO_VERBA"
        glbSQL &= " WHERE FK_MOTIVOAFASTAMENTO = " & Afastamento

        If (Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShotEmpresa, glbPlataforma)) = 0 Then
            Return blnRetorno
        End If

        ' Erro
ERR_EXCLUIR:
        Return False

    End Function

    ' Para evitar registros fantasma
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm

        ' Only Text is cleared. The Change handler below then clears Description because the code
        ' became blank.
        mskTipoSituacao.Text = ""

    End Sub

    ''' <summary>
    ''' Keeps the description from outliving a code that was erased.
    ''' </summary>
    Private Sub mskTipoSituacao_Change() Handles mskTipoSituacao.Change
        If Trim(mskTipoSituacao.Text) = "" Then
            mskTipoSituacao.Description = ""
        End If
    End Sub

    ''' <summary>
    ''' Empty, and not tied to the interface. Calling it has no effect.
    ''' </summary>
    Public Sub clsTriggerTCE_IncluirNovaAba(ByVal parArrayTabs() As String)
        'Caso o form a implementar necessite de uma nova aba, ela deve 
        'receber o valor da variável do parâmetro abaixo 
        '(esse array de string é reconstruído usando REDIM PRESERVE no número
        'de abas e o novo valor no elemento no array, no momento que incia o form)
        'parArrayTabs = Nome Da Nova Aba

    End Sub

    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid

        Return True

    End Function

    Public Function CriticaExcluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    ''' <summary>
    ''' Reads every link for the reason of the first interval in one query. It then walks the
    ''' intervals, matching each one by SqIntervalo, and writes CdTipoAfastamento where a link
    ''' exists. Intervals with no link keep their value. The cursor is rewound afterwards, and an
    ''' empty container returns True without querying.
    ''' </summary>
    Public Function CarregaSituacaoIntervalos(parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        If parIntervalos.Count > 0 Then
            parIntervalos.MoveFirst()
            Dim sql = String.Format("SELECT FK_MOTIVOAFASTAMENTO AS CDAFASTAMENTO, SqIntervalo, FK_TIPO_AFASTAMENTO AS Tipo FROM TCMG_AFASTAMENTO_VERBA WHERE FK_MOTIVOAFASTAMENTO = {0} ", parIntervalos.Fields("cdAfastamento").Value)
            Dim registros As List(Of TCMGAfastamentoVerba) = glbDatabaseEmpresaODBC.ConsultarSql(sql).AsEnumerable(Of TCMGAfastamentoVerba)().ToList()

            While Not parIntervalos.EOF

                ' Only the first link per interval is used if duplicates exist.
                Dim registro = registros _
                    .Where(Function(x) x.SqIntervalo = parIntervalos.Fields("SqIntervalo").Value) _
                    .FirstOrDefault()

                If registro IsNot Nothing Then
                    parIntervalos.Fields("CdTipoAfastamento").AsInteger =
                        BuscarIDTipoAfastamentoTCE(registro.Tipo)
                End If

                parIntervalos.MoveNext()
            End While

            parIntervalos.MoveFirst()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the typed code, or 0 when the field is blank or not a whole number.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela

        Dim cdAfastamento As Integer
        If Integer.TryParse(Me.mskTipoSituacao.Text, cdAfastamento) Then

            Return cdAfastamento

        End If

        Return 0

    End Function

End Class
