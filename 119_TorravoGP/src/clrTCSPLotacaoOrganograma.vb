' Keeps one saved setting row in TCSP_LOTACAOORGANOGRAMA: the company's main organogram, a level
' of that organogram, whether the internal department is shown by code (0) or by name (1), and the
' mask and sigla flags that go with each mode. Form_Load and Limpa load the newest row into the
' controls and into locPKID and locOrganogramaPrincipal. Grava inserts when locPKID is 0 and
' otherwise updates that PKID. Before a lookup, on entering or leaving the level field and before
' saving, ValidarOrganogramaPrincipal rereads the organogram from EMPRESA and compares it with the
' cached one, so that a change made elsewhere forces the level to be chosen again. Each query
' leaves its result in the shared glbSnapShot, which is read right after the supCreateRecordset
' call that filled it.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SulIB = SULibrary.modSULIB
Imports SUSql = SULibrary.modSUSQL

Imports SULibrary
Imports SUControls
Imports Microsoft.VisualBasic

Public Class clrTCSPLotacaoOrganograma
    Inherits SUControlador

    ''' <summary>
    ''' Cached main organogram code. It is filled from the saved row by
    ''' ConsultarParametrizacaoLotacaoOrganograma and from EMPRESA by LerOrganogramaPrincipal. It is
    ''' used in every Nivel query and in the insert and update. ValidarOrganogramaPrincipal depends
    ''' on it still holding the previous value when that function is called.
    ''' </summary>
    Dim locOrganogramaPrincipal As Short
    ''' <summary>
    ''' Key of the loaded row. A value of 0 means no row was found, and Grava then inserts instead
    ''' of updating.
    ''' </summary>
    Dim locPKID As Short
    Dim snpOrganograma As DAORecordset
    Dim snpNivel As DAORecordset
    Dim locRetorno As Short

    Public WithEvents chkSiglaLotacao As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskCdNivel As SUControls.ISUMask
    Public WithEvents lblOrganogramaPrincipal As SUControls.ISULabel
    Public WithEvents optCdLotacao As SUControls.ISUOptionButton
    Public WithEvents optNmLotacao As SUControls.ISUOptionButton
    Public WithEvents optComMascara As SUControls.ISUOptionButton
    Public WithEvents optSemMascara As SUControls.ISUOptionButton

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' A change to the sigla checkbox only enables saving. The level is checked again when the row
    ''' is saved.
    ''' </summary>
    Public Sub chkSiglaLotacao_Click()
        '---------------------------------------------------------------------------------------
        'Objetivo    : habilita botao gravar
        '---------------------------------------------------------------------------------------

        Try
            sbbButtonBar.Buttons("Grava").Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the generic lookup screen. The glb* globals set below configure supConsultaTabela, and
    ''' glbItemSelect and supRetiraRetorno carry the choice back.
    ''' </summary>
    Public Sub mskcdnivel_ButtonClick()
        '---------------------------------------------------------------------------------------
        'Objetivo    : Pesquisa através de tela de consulta.
        '---------------------------------------------------------------------------------------

        Try
            VB6Methods.DoEvents6()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'valida organograma principal, caso aja erro, exibe msg de necessidade de informar nivel obs: acontecia, quando
            'o usuario entraavam na mascara e modificavam o nivel e na consulta fazia referencia ao nivel errado
            If Not ValidarOrganogramaPrincipal() Then
                supSMsgBox("O Organograma Principal da Empresa foi alterado, os Níveis serão apresentados de acordo com a nova parametrização.", vbExclamation)
                ' ValidarOrganogramaPrincipal has already stored the new code in
                ' locOrganogramaPrincipal, so the lookup below lists levels of the new organogram.
                lblOrganogramaPrincipal.Caption = LerOrganogramaPrincipal()
            End If
            '=========================================================================================================
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Níveis da Lotação"
            glbNomeTabela = "Nivel"
            glbCampo = "cdNivel @dsNivel"
            glbNomeColunas = "[Código] [Descrição]"
            ' The two return fields are listed as code, then description. This matches the two
            ' supRetiraRetorno calls below, which fill Text and then Description.
            glbRetorno = "cdNivel dsNivel"
            glbSQL = "Select * from Nivel where CdOrganograma = " & locOrganogramaPrincipal
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup was closed without a choice, and the field
            ' is left unchanged.
            If Not glbItemSelect = "" Then
                mskCdNivel.Text = supRetiraRetorno()
                mskCdNivel.Description = supRetiraRetorno()
                ' Focus goes back to whichever display option is selected.
                If optCdLotacao.Value Then
                    supVoltaCampo(optCdLotacao)
                Else
                    'Foi modificado para optNmLotacao, mas com frame, lost focus e clique, acontecia erro
                    'foi mudado pra controle option, esses ajustes são para voltar campo no lugar correto
                    supVoltaCampo(optNmLotacao)
                End If
            End If 'If Not glbItemSelect = "" Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks the organogram when the field is entered, so the user is warned before typing a
    ''' level. Unlike Leave, this does not clear the field.
    ''' </summary>
    Public Sub mskCdNivel_Enter()

        Try
            'valida organograma principal, caso aja erro, exibe msg de necessidade de informar nivel
            If Not ValidarOrganogramaPrincipal() Then
                supSMsgBox("O Organograma Principal da Empresa foi alterado, os Níveis serão apresentados de acordo com a nova parametrização.", vbExclamation)
                lblOrganogramaPrincipal.Caption = LerOrganogramaPrincipal()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    '--------------------------------------------------------------------------------------
    'Objetivo   : Verifica se o CdNivel está cadastrado.
    '--------------------------------------------------------------------------------------
    Public Sub mskcdNivel_Leave()

        ' Confirms that the typed level exists in the current organogram and fills in its
        ' description.
        Try
            ' An invalid or empty field exits without querying and leaves the Grava button as it
            ' is.
            If Not supValidaCampo(mskCdNivel) Then Exit Sub
            If Not supCampoPreenchido(mskCdNivel) Then Exit Sub

            'valida organograma principal, caso aja erro, exibe msg de necessidade de informar nivel
            If Not ValidarOrganogramaPrincipal() Then
                ' A level typed for the old organogram is not valid for the new one, so it is
                ' cleared and saving is turned off until a valid level is entered.
                supSMsgBox("O Organograma Principal da Empresa foi alterado, os Níveis serão apresentados de acordo com a nova parametrização.", vbExclamation)
                lblOrganogramaPrincipal.Caption = LerOrganogramaPrincipal()
                mskCdNivel.Clear()
                mskCdNivel.Description = ""
                sbbButtonBar.Buttons("Grava").Enabled = False
                supVoltaCampo(mskCdNivel)
                Exit Sub
            End If

            ' Val turns the typed text into a number, for example "07" gives 7 and non-numeric
            ' text gives 0, so the query always gets a number.
            Call supCreateRecordset("SELECT cdNivel, dsNivel FROM Nivel WHERE CdOrganograma = " & CStr(locOrganogramaPrincipal) & " AND cdNivel = " & Val(mskCdNivel.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapShot, glbPlataforma)

            If Not glbSnapShot.EOF Then
                ' Rewrites the field with the stored code, so a typed "07" is shown as 7.
                mskCdNivel.Text = Val(glbSnapShot("cdNivel").Value)
                mskCdNivel.Description = CStr(glbSnapShot("dsNivel").Value)
                sbbButtonBar.Buttons("Grava").Enabled = True
                glbSnapShot.Close()
            Else
                ' Unknown level: the field is cleared, saving is disabled and focus returns to the
                ' field.
                supSMsgBox("Nível não cadastrado.", vbExclamation)
                mskCdNivel.Clear()
                mskCdNivel.Description = ""
                sbbButtonBar.Buttons("Grava").Enabled = False
                supVoltaCampo(mskCdNivel)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub optCdLotacao_Click()

        Try
            ' ControleOptions makes the mask and sigla controls match the new mode before saving
            ' is enabled.
            ControleOptions()

            sbbButtonBar.Buttons("Grava").Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub optNmLotacao_Click()

        Try
            ' Same as the code option: the dependent controls are adjusted before saving is
            ' enabled.
            ControleOptions()

            sbbButtonBar.Buttons("Grava").Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    '----------------------------------------------------------------------------------------------
    Public Sub sbbButtonBar_Grava()

        ' Gate checks. Any False result leaves without saving. These checks run before On Error
        ' GoTo is set, so trata_erro does not cover them.
        If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub
        If Not supValidaCampo(mskCdNivel) Then Exit Sub
        If Not supCampoPreenchido(mskCdNivel) Then Exit Sub

        'Before Grava
        On Error GoTo trata_erro

        'valida organograma principal, caso aja erro, exibe msg de necessidade de informar nivel obs: acontecia, quando
        'o usuario entraavam na mascara e modificavam o nivel e na consulta fazia referencia ao nivel errado
        If Not ValidarOrganogramaPrincipal() Then
            ' The organogram changed since the form loaded. The level is cleared and nothing is
            ' saved, so the user must pick a level of the new organogram.
            supSMsgBox("O Organograma Principal da Empresa foi alterado, o Nível deve ser informado de acordo com a nova parametrização.", vbExclamation)
            lblOrganogramaPrincipal.Caption = LerOrganogramaPrincipal()
            mskCdNivel.Clear()
            mskCdNivel.Description = ""
            supVoltaCampo(mskCdNivel)
            ControleOptions()
            Exit Sub
        End If
        '=========================================================================================================

        'valida nivel informado(key) caso erro, exibe msg de numero errado de nivel
        If Not ValidarNivel() Then
            ' ValidarNivel queries Nivel again. It also returns False when that query fails, so a
            ' failed lookup blocks the save in the same way.
            supSMsgBox("O Nível informado não corresponde ao Organograma Principal.", vbExclamation)
            mskCdNivel.Clear()
            mskCdNivel.Description = ""
            supVoltaCampo(mskCdNivel)
            ControleOptions()
            Exit Sub
        End If
        '=========================================================================================================
        'inicia a transação
        supBeginTrans()

        ' No loaded row means an insert. Afterwards Limpa reloads the newest row, so locPKID takes
        ' the new PKID and the next save updates that row.
        If locPKID = 0 Then 'inserir
            'gera os insert's de acordo com o cadastro de referências
            glbSQL = ""
            glbSQL &= " INSERT INTO TCSP_LOTACAOORGANOGRAMA ( "
            glbSQL &= "  CD_ORGANOGRAMA,  "
            glbSQL &= "  CD_NIVEL, "
            glbSQL &= "  TP_DEPARTAMENTO_INTERNO, "
            glbSQL &= "  IN_MASCARA, "
            glbSQL &= "  IN_SIGLA_LOTACAO "
            glbSQL &= " ) "
            glbSQL &= " VALUES( "

            glbSQL &= locOrganogramaPrincipal

            glbSQL &= ", " & Val(mskCdNivel.Text)
            ' TP_DEPARTAMENTO_INTERNO is 0 when the code option is selected and 1 otherwise.
            glbSQL &= ", " & IIf(optCdLotacao.Value, 0, 1)
            ' The mask flag is 'S' only in code mode with "com máscara" selected. In name mode it
            ' is always 'N'.
            glbSQL &= ", '" & IIf(optCdLotacao.Value And optComMascara.Value, "S", "N") & "' "
            ' The sigla flag is 'S' only in name mode with the checkbox checked (Value 1). In code
            ' mode it is always 'N'.
            glbSQL &= ", '" & IIf(optNmLotacao.Value And chkSiglaLotacao.Value = 1, "S", "N") & "' "

            glbSQL &= " ) "
        Else 'alterar
            'gera os update conforme a chave do cadastro de referências.
            glbSQL = ""
            glbSQL &= " UPDATE TCSP_LOTACAOORGANOGRAMA SET "
            glbSQL &= "  CD_ORGANOGRAMA = " & locOrganogramaPrincipal
            glbSQL &= ", CD_NIVEL = " & Val(mskCdNivel.Text)
            glbSQL &= ", TP_DEPARTAMENTO_INTERNO = " & IIf(optCdLotacao.Value, 0, 1)
            glbSQL &= ", IN_MASCARA = '" & IIf(optCdLotacao.Value And optComMascara.Value, "S", "N") & "' "
            glbSQL &= ", IN_SIGLA_LOTACAO = '" & IIf(optNmLotacao.Value And chkSiglaLotacao.Value = 1, "S", "N") & "' "
            ' Only the row loaded at start-up or after the last save is changed.
            glbSQL &= " WHERE PKID = " & locPKID
        End If

        ' The statement is run with taExecuteSQL. On failure the transaction is rolled back and
        ' the form keeps the user's input.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taExecuteSQL, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        supCommitTrans()

        ' Reloads what was just saved, so the controls and locPKID match the database and Grava is
        ' disabled again.
        sbbButtonBar_Limpa()

        Exit Sub
        'fim da gravação

trata_erro:
        ' The pointer is reset first. If supVerificaErro returns 1, Resume runs the failing
        ' statement again. Any other result, including 2, ends the routine.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
        End Select
    End Sub
    '----------------------------------------------------------------------------------------------
    Public Sub sbbButtonBar_Limpa()

        Try
            ' "Clear" reloads the saved setting rather than emptying the fields, which throws away
            ' unsaved changes.
            ConsultarParametrizacaoLotacaoOrganograma()
            sbbButtonBar.Buttons("Grava").Enabled = False
            supVoltaCampo(mskCdNivel)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub Form_Load()

        '-------------------------------------------------------------------------------------------
        'Objetivo - Controlar Carga do Form
        '-------------------------------------------------------------------------------------------

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Permissions are applied before the data is loaded.
            supAtribuiPermissaoBotoes(Me.Form)     ' Chamada para Controle de Segurança
            supTornaLabelTransparente(Me.Form)
            supCentralizaForm(Me.Form)

            ConsultarParametrizacaoLotacaoOrganograma()

            ' Saving stays off until the user changes something.
            sbbButtonBar.Buttons("Grava").Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    '----------------------------------------------------------------------------------------------
    Private Function LerOrganogramaPrincipal() As String

        ' Returns "" when EMPRESA has no organogram above 0, when a query fails, or when the
        ' organogram has no row in ORGANOGRAMA. The result is shown as a caption.
        LerOrganogramaPrincipal = ""

        'primeiro busca o codigo do organograma principal na tabela empresa
        glbSQL = " SELECT CdOrganograma FROM EMPRESA WHERE CdOrganograma > 0 "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapShot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then

            ' This side effect is what ValidarOrganogramaPrincipal detects. When EMPRESA has no
            ' row, the cached code keeps its old value.
            locOrganogramaPrincipal = glbSnapShot("cdOrganograma").Value

            'segundo busca pela descrição do organograma principal na tabela organograma
            glbSQL = " SELECT cdOrganograma, dsOrganograma FROM ORGANOGRAMA WHERE cdOrganograma = " & glbSnapShot("cdOrganograma").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapShot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If

            If Not glbSnapShot.EOF Then
                ' The caption has the form "code - description", for example organogram 3
                ' described as "Matriz" gives "3 - Matriz".
                LerOrganogramaPrincipal = glbSnapShot("cdOrganograma").Value & " - " & glbSnapShot("dsOrganograma").Value
            End If 'If Not glbSnapShot.EOF Then

        End If 'If Not glbSnapShot.EOF Then

        glbSnapShot.Close()
        'fim da leitura

    End Function
    '----------------------------------------------------------------------------------------------
    Private Sub ControleOptions()

        ' In code mode both mask options are enabled. "Com máscara" becomes the default when
        ' neither is set, and the sigla is disabled and unchecked.
        If optCdLotacao.Value Then
            optComMascara.Enabled = True
            optSemMascara.Enabled = True

            If (Not optComMascara.Value And Not optSemMascara.Value) Then
                optComMascara.Value = True
            End If

            chkSiglaLotacao.Enabled = False
            chkSiglaLotacao.Value = 0

        End If 'If optCdLotacao.Value Then

        ' In name mode only the sigla is available, and both mask options are disabled and
        ' unselected. If neither mode is selected, nothing changes.
        If optNmLotacao.Value Then
            chkSiglaLotacao.Enabled = True
            optComMascara.Enabled = False
            optComMascara.Value = False
            optSemMascara.Enabled = False
            optSemMascara.Value = False
        End If 'If optNmLotacao.Value Then

    End Sub
    '----------------------------------------------------------------------------------------------
    Private Sub ConsultarParametrizacaoLotacaoOrganograma()

        glbSQL = ""
        ' Reads the row with the highest PKID. The inner joins drop a saved row whose organogram
        ' or level no longer exists, so such a row is treated as missing and the next save inserts
        ' a new one.
        glbSQL &= " SELECT TOP 1 A.PKID, A.CD_ORGANOGRAMA, B.dsOrganograma,  "
        glbSQL &= "  A.CD_NIVEL, C.dsNivel, A.TP_DEPARTAMENTO_INTERNO,  "
        glbSQL &= "  A.IN_MASCARA, A.IN_SIGLA_LOTACAO  "
        glbSQL &= " FROM TCSP_LOTACAOORGANOGRAMA A  "
        glbSQL &= " INNER JOIN ORGANOGRAMA B ON B.cdOrganograma = A.CD_ORGANOGRAMA "
        glbSQL &= " INNER JOIN NIVEL C ON C.cdNivel = A.CD_NIVEL AND C.cdOrganograma = B.cdOrganograma "
        glbSQL &= " ORDER BY PKID DESC "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapShot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then

            locPKID = Val(glbSnapShot("PKID").Value)
            locOrganogramaPrincipal = Val(glbSnapShot("CD_ORGANOGRAMA").Value)
            lblOrganogramaPrincipal.Caption = glbSnapShot("CD_ORGANOGRAMA").Value & " - " & glbSnapShot("dsOrganograma").Value
            mskCdNivel.Text = CStr(glbSnapShot("CD_NIVEL").Value)
            mskCdNivel.Description = CStr(glbSnapShot("dsNivel").Value)

            ' The mode is restored from TP_DEPARTAMENTO_INTERNO. A value other than 0 or 1 selects
            ' no option.
            If Val(glbSnapShot("TP_DEPARTAMENTO_INTERNO").Value) = 0 Then
                optCdLotacao.Value = True
                If glbSnapShot("IN_MASCARA").Value = "S" Then
                    optComMascara.Value = True
                Else
                    optSemMascara.Value = True
                End If

                ControleOptions()
            End If

            If Val(glbSnapShot("TP_DEPARTAMENTO_INTERNO").Value) = 1 Then
                optNmLotacao.Value = True
                If glbSnapShot("IN_SIGLA_LOTACAO").Value = "S" Then
                    chkSiglaLotacao.Value = 1
                Else
                    chkSiglaLotacao.Value = 0
                End If

                ControleOptions()
            End If

            glbSnapShot.Close()

            'valida organograma principal, caso aja erro, exibe msg de necessidade de informar nivel
            If Not ValidarOrganogramaPrincipal() Then
                ' The saved organogram differs from the company's current one. The caption shows
                ' the new one and the level is cleared, but locPKID is kept, so the next save
                ' updates the same row with the new organogram.
                lblOrganogramaPrincipal.Caption = LerOrganogramaPrincipal()
                mskCdNivel.Clear()
                mskCdNivel.Description = ""
                supSMsgBox("O Organograma Principal da Empresa foi alterado, o Nível deve ser informado de acordo com a nova parametrização.", vbExclamation)
                Exit Sub
            End If
            '=========================================================================================================

        Else 'nao achou

            ' Nothing saved yet. The defaults are code mode with a mask, and an empty level.
            locPKID = 0
            lblOrganogramaPrincipal.Caption = LerOrganogramaPrincipal()
            mskCdNivel.Clear()
            mskCdNivel.Description = ""

            optCdLotacao.Value = True
            optComMascara.Value = True
            ControleOptions()

        End If 'If Not glbSnapShot.EOF Then

    End Sub
    '----------------------------------------------------------------------------------------------
    Private Function ValidarOrganogramaPrincipal() As Boolean

        Dim organogramaPrincipal As Short

        ' Keeps the cached code, lets LerOrganogramaPrincipal overwrite it from EMPRESA, and
        ' compares the two. For example, cached 2 and EMPRESA 5 returns False with the cache now
        ' 5. When EMPRESA has no row, the cache is unchanged and the result is True.
        organogramaPrincipal = locOrganogramaPrincipal
        ValidarOrganogramaPrincipal = True

        LerOrganogramaPrincipal()

        If organogramaPrincipal <> locOrganogramaPrincipal Then
            ValidarOrganogramaPrincipal = False
        End If

    End Function
    '----------------------------------------------------------------------------------------------
    'valida o nivel informado de acordo com o organograma principal
    Private Function ValidarNivel() As Boolean

        ' Returns True only when the level exists in the current organogram. If the query fails,
        ' the function leaves before assigning a result and returns False.
        Dim nivel As Boolean
        nivel = False

        'gera o sql
        glbSQL = " SELECT * FROM NIVEL WHERE cdOrganograma = " & locOrganogramaPrincipal & " AND cdNivel = " & Val(mskCdNivel.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapShot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            nivel = True
        Else
            nivel = False
        End If
        '=========================================================================================================
        ValidarNivel = nivel

    End Function
    '----------------------------------------------------------------------------------------------
End Class
