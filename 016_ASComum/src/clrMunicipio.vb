' Maintains the Municipio table, where each row is keyed by country, federation unit (UF) and
' municipality code and can be linked to a MUNICIPIO_IBGE row. Form_Load sets a first-time flag,
' and the first Form_Paint then clears the form. The Leave handlers check the fields in order:
' country, then UF (which also proposes a free code), then the municipality code. That last step
' locks the three key fields, loads any existing row and turns on Grava, plus Exclui when the row
' exists. sbbButtonBar_Grava reads the Exclui button's enabled state to choose between UPDATE and
' INSERT. All handlers share the global glbSQL and the global lookup selection glbItemSelect, and
' several handlers reopen the class-level recordset fields.
Imports [AS].Tributario
Imports MelroNex
Imports SULibrary
Imports SUControls
Imports VBLibrary
Public Class clrMunicipio
    Inherits SUControlador

#Region " Controles "

    ''' <summary>
    ''' Every handler below reads these controls directly, so each property must be assigned before
    ''' any handler runs, or the handlers fail on a null reference.
    ''' </summary>
    Private _mskcdPais As ISUMask
    Public Property mskcdPais() As ISUMask
        Get
            Return _mskcdPais
        End Get
        Set(value As ISUMask)
            _mskcdPais = value
        End Set
    End Property
    Private _txtsgMunicipio As ISUMask
    Public Property txtsgMunicipio() As ISUMask
        Get
            Return _txtsgMunicipio
        End Get
        Set(value As ISUMask)
            _txtsgMunicipio = value
        End Set
    End Property
    Private _sbbButtonBar As ISUButtonBar
    Public Property sbbButtonBar() As ISUButtonBar
        Get
            Return _sbbButtonBar
        End Get
        Set(value As ISUButtonBar)
            _sbbButtonBar = value
        End Set
    End Property
    Private _mskcdMunicipio As ISUMask
    Public Property mskcdMunicipio() As ISUMask
        Get
            Return _mskcdMunicipio
        End Get
        Set(value As ISUMask)
            _mskcdMunicipio = value
        End Set
    End Property
    Private _txtnmMunicipio As ISUMask
    Public Property txtnmMunicipio() As ISUMask
        Get
            Return _txtnmMunicipio
        End Get
        Set(value As ISUMask)
            _txtnmMunicipio = value
        End Set
    End Property
    Private _mskcdUF As ISUMask
    Public Property mskcdUF() As ISUMask
        Get
            Return _mskcdUF
        End Get
        Set(value As ISUMask)
            _mskcdUF = value
        End Set
    End Property

#End Region

#Region " Constantes Internas "

    ''' <summary>
    ''' Holds the PKID of a MUNICIPIO_IBGE row. When empty, Grava stores NULL in FK_MUNICIPIO_IBGE.
    ''' </summary>
    Private _mskcdIBGE As ISUMask
    Public Property mskcdIBGE() As ISUMask
        Get
            Return _mskcdIBGE
        End Get
        Set(value As ISUMask)
            _mskcdIBGE = value
        End Set
    End Property

#End Region

#Region " Variaveis Internas "

    ''' <summary>
    ''' snpPais and snpMunicipio are reopened by several handlers and closed after use. The
    ''' snpUnidadeFederacao field is used only by sbbButtonBar_Limpa, because sbbButtonBar_Exclui
    ''' and mskcdUF_Leave declare locals of the same name that shadow it.
    ''' </summary>
    Private snpPais As DAORecordset
    Private snpUnidadeFederacao As DAORecordset
    Private snpMunicipio As DAORecordset
    ''' <summary>
    ''' This is an Int16, so assigning True stores -1. The comparison with True in Form_Paint
    ''' converts True the same way, so it still matches.
    ''' </summary>
    Private locPrimeiraVez As Int16

#End Region

    Public Sub New(ByVal parForm As ISUForm)

        MyBase.New(parForm)

    End Sub

#Region " Propriedades do Form "

    ' Propriedade que guarda o País que veio de outro form
    Private glfCdPais As Int16
    ''' <summary>
    ''' The calling form sets this value. sbbButtonBar_Limpa uses it once and then resets it to 0,
    ''' so it preloads only the next clear; after that, the configured glbPrefeitura value applies.
    ''' </summary>
    Public Property cdPais() As Int16
        Get
            cdPais = glfCdPais
        End Get
        Set(value As Int16)
            glfCdPais = value
        End Set
    End Property

    ' Propriedade que guarda a Unidade Federação que veio de outro form
    Private glfcdUF As Int16
    ''' <summary>
    ''' Works the same way as cdPais: sbbButtonBar_Limpa uses it once and resets it to 0, falling
    ''' back to glbPrefeitura.cdUF afterwards.
    ''' </summary>
    Public Property cdUF() As Int16
        Get
            cdUF = glfcdUF
        End Get
        Set(value As Int16)
            glfcdUF = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Opens the list of IBGE municipalities for the chosen country and UF, so country and UF must
    ''' be filled and consistent first. The chosen PKID goes into mskcdIBGE, and a Tab key moves
    ''' focus on so mskcdIBGE_Leave can validate it and fill the description.
    ''' </summary>
    Public Sub mskcdIBGE_ButtonClick()

        Try
            'Verifica se o país foi preenchido
            If Not supCampoPreenchido(mskcdPais) Then Exit Sub

            'Verifica se a unidade federação foi preenchida
            If Not supCampoPreenchido(mskcdUF) Then Exit Sub

            'Verifica se o país e a UF foram cadastrados
            If Not funConsisteUF(mskcdPais, mskcdUF) Then Exit Sub

            'Seleciona o código IBGE
            glbSQL = Nothing
            glbSQL &= "SELECT MI.PKID, "
            glbSQL &= "       MI.NM_MUNICIPIO,"
            glbSQL &= "       UF.sgUF"
            glbSQL &= "  FROM MUNICIPIO_IBGE MI"
            glbSQL &= " INNER JOIN UNIDADEFEDERACAO UF"
            glbSQL &= "    ON UF.cdPais = MI.CD_PAIS"
            glbSQL &= "   AND UF.cdUF = MI.CD_UF"
            ' The always-true condition lets each optional filter below be appended with a plain
            ' AND, whether or not the one before it was added.
            glbSQL &= " WHERE 1 = 1"

            If mskcdPais.Text <> "" Then
                ' Val reads only the leading digits of the text, for example "12a" gives 12, and
                ' gives 0 for non-numeric text.
                glbSQL &= " AND MI.CD_PAIS = " & Val(mskcdPais.Text)
            End If

            If mskcdUF.Text <> "" Then
                glbSQL &= " AND MI.CD_UF = " & Val(mskcdUF.Text)
            End If

            glbSQL &= " ORDER BY MI.CD_UF, MI.NM_MUNICIPIO"
            glbMensagemConsulta = "Não há Municípios cadastrados no IBGE para esta Unidade da Federação."
            ' The lookup reads glbSQL and glbMensagemConsulta, which must therefore be set just
            ' before this call. A pick comes back in glbItemSelect, which is empty when nothing
            ' was chosen.
            funConsultaTabela(87, "", False)

            'Chama a rotina virtual para preencher o campo, descrição e fechar a Grade
            If glbItemSelect <> "" Then

                ' Each call to supRetiraRetorno yields the next value of the picked row, in SELECT
                ' column order. Only the first value, PKID, is taken here.
                mskcdIBGE.Text = supRetiraRetorno()
                ' glbItemSelect is reset so that a later lookup does not act on this stale
                ' selection.
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)

            End If

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Validates a typed IBGE code. It must exist and belong to the UF in mskcdUF. On success the
    ''' description becomes name/UF: NM_MUNICIPIO "X" with sgUF "YY" shows "X/YY".
    ''' </summary>
    Public Sub mskcdIBGE_Leave()

        Try
            Dim snpIBGE As DAORecordset

            'Verifica se o campo está preenchido
            If Not supValidaCampo(mskcdIBGE) Then Exit Sub

            'Verifica se o controle está preenchido
            If glbPrefeitura.sgUF = "RS" And UCase(mskcdPais.Description) = "BRASIL" Then
                If Not supCampoPreenchido(mskcdIBGE) Then Exit Sub
            End If

            'Verifica se o texto do IBGE está preenchido
            If mskcdIBGE.Text <> Nothing Then
                'Verifica se o país foi preenchido
                If Not supCampoPreenchido(mskcdPais) Then Exit Sub

                'Verifica se a unidade federação foi preenchida
                If Not supCampoPreenchido(mskcdUF) Then Exit Sub

                'Verifica se o país e a UF foram cadastrados
                If Not funConsisteUF(mskcdPais, mskcdUF) Then Exit Sub

                'Pesquisa o cadastro de cidades do IBGE
                glbSQL = Nothing
                glbSQL &= "SELECT MI.NM_MUNICIPIO,"
                glbSQL &= "       MI.CD_UF,"
                glbSQL &= "       UF.sgUF"
                glbSQL &= "  FROM MUNICIPIO_IBGE MI"
                glbSQL &= " INNER JOIN UnidadeFederacao UF"
                glbSQL &= "    ON UF.cdPais = MI.CD_PAIS"
                glbSQL &= "   AND UF.cdUF = MI.CD_UF"
                ' PKID alone identifies the row. The country and UF match is checked afterwards
                ' through CD_UF, not in the WHERE clause.
                glbSQL &= " WHERE MI.PKID = " & Val(mskcdIBGE.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, snpIBGE) Then Exit Sub

                'Verifica se o código informado é existente
                If snpIBGE.EOF Then
                    supSMsgBox("Código IBGE não cadastrado.", vbExclamation)
                    snpIBGE.Close()
                    supVoltaCampo(mskcdIBGE)
                    Exit Sub
                ElseIf snpIBGE("CD_UF").Value <> mskcdUF.Text Then
                    supSMsgBox("Somente é permitido informar códigos IBGE da mesma UF selecionada.", vbExclamation)
                    snpIBGE.Close()
                    supVoltaCampo(mskcdIBGE)
                    Exit Sub
                End If

                mskcdIBGE.Description = snpIBGE("NM_MUNICIPIO").Value & "/" & snpIBGE("sgUF").Value
                snpIBGE.Close()
            End If

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Lists the municipalities already saved for the country and UF, ordered by name, so the user
    ''' can pick an existing record.
    ''' </summary>
    Public Sub mskcdMunicipio_ButtonClick()

        Try
            'Verifica se o país foi preenchido
            If Not supCampoPreenchido(mskcdPais) Then Exit Sub

            'Verifica se a unidade federação foi preenchida
            If Not supCampoPreenchido(mskcdUF) Then Exit Sub

            'Verifica se o país e a UF foram cadastrados
            If Not funConsisteUF(mskcdPais, mskcdUF) Then Exit Sub

            'Seleciona o Código Municipio
            glbSQL = "SELECT cdPais, cdUF, cdMunicipio, nmMunicipio, sgMunicipio FROM Municipio "
            glbSQL &= " WHERE cdPais = " & Val(mskcdPais.Text)
            glbSQL &= " AND cdUF = " & Val(mskcdUF.Text)
            glbSQL &= " ORDER BY nmMunicipio"
            glbMensagemConsulta = "Não há Municípios cadastrados para esta Unidade da Federação."
            funConsultaTabela(14, "", False)

            'Chama a rotina virtual para preencher o campo, descrição e fechar a Grade
            If glbItemSelect <> "" Then

                ' The three calls take cdPais, cdUF and cdMunicipio in the order of the SELECT
                ' columns. Reordering either the calls or the columns would fill the wrong fields.
                mskcdPais.Text = supRetiraRetorno()
                mskcdUF.Text = supRetiraRetorno()
                mskcdMunicipio.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)

            End If

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup 10 runs without setting glbSQL here, so it relies only on its own definition. The
    ''' picked code goes into mskcdPais, and Tab hands off to mskcdPais_Leave.
    ''' </summary>
    Public Sub mskcdPais_ButtonClick()

        Try
            'Seleciona o Código de País
            funConsultaTabela(10, "", False)

            'Chama a rotina virtual para preencher o campo, descrição e fechar a Grade
            If glbItemSelect <> "" Then

                mskcdPais.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)

            End If

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Requires a registered country, then lists that country's UFs. A pick refills both the
    ''' country and the UF, taking the first two SELECT columns in order.
    ''' </summary>
    Public Sub mskcdUF_ButtonClick()

        Try
            'Verifica se o país foi preenchido
            If Not supCampoPreenchido(mskcdPais) Then Exit Sub

            'Verifica se o país foi cadastrado
            If Not funConsistePais(mskcdPais) Then Exit Sub

            'Seleciona o Unidade Federação
            glbSQL = "SELECT cdPais, cdUF, nmUF, sgUF FROM UnidadeFederacao "
            ' The filter uses only the country; the list is ordered by UF name.
            glbSQL &= " WHERE UnidadeFederacao.cdPais = " & Val(mskcdPais.Text)
            glbSQL &= " ORDER BY UnidadeFederacao.nmUF"
            glbMensagemConsulta = "Não há Unidades da Federação cadastradas para este País."
            funConsultaTabela(2, "", False)

            'Chama a rotina virtual para preencher o campo, descrição e fechar a Grade
            If glbItemSelect <> "" Then

                mskcdPais.Text = supRetiraRetorno()
                mskcdUF.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)

            End If

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the current municipality, with three guards. First, it is blocked when any
    ''' EnderecoFornecedor or Bairro row refers to it. Second, in the MELVIREN system, it is blocked
    ''' when the municipality is the configured default location. Third, the user must confirm and
    ''' be authorized. The log entry and the DELETE then run inside one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        ' Until the transaction starts, every error goes to TrataErro, which only shows the
        ' translated message.
        On Error GoTo TrataErro

        Dim strDescricao As String = ""
        Dim snpVinculos As DAORecordset
        Dim snpUnidadeFederacao As DAORecordset

        If Not supPermiteExclusao(Form, False, True) Then Exit Sub

        glbSQL = "SELECT cdPais, cdUF, cdMunicipio FROM EnderecoFornecedor "
        glbSQL &= " WHERE cdPais = " & Val(mskcdPais.Text)
        glbSQL &= " AND cdUf = " & Val(mskcdUF.Text)
        glbSQL &= " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
        ' UNION merges references from both tables, so one query answers whether the municipality
        ' is in use anywhere.
        glbSQL &= " UNION "
        glbSQL &= " SELECT cdPais, cdUF, cdMunicipio FROM Bairro "
        glbSQL &= " WHERE cdPais = " & Val(mskcdPais.Text)
        glbSQL &= " AND cdUF = " & Val(mskcdUF.Text)
        glbSQL &= " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, snpVinculos) Then
            supRollback()
            GoTo TrataLimpaTela
        End If

        ' Any row means the municipality is referenced. The key fields, which mskcdMunicipio_Leave
        ' had locked, are unlocked so the user can choose another record.
        If Not snpVinculos.EOF Then
            supSMsgBox("Não é possível excluir este registro! Existem informações cadastradas para este Município.", vbExclamation)
            mskcdPais.Enabled = True
            mskcdUF.Enabled = True
            mskcdMunicipio.Enabled = True
            supVoltaCampo(mskcdPais)
            snpVinculos.Close()
            Exit Sub
        End If

        snpVinculos.Close()

        ' Only this system checks the default country, UF and municipality stored in
        ' ParametrosGerais.
        If glbSistema.Sistema = enuSistemas.MELVIREN Then
            glbSQL = "Select * FROM ParametrosGerais where dsChave = 'cdPais'"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, snpPais) Then
                supRollback()
                GoTo TrataLimpaTela
            End If

            ' The checks are nested: UF is tested only when the country matches, and the
            ' municipality only when both match. Val reads the stored value as a number, so "076"
            ' and "76" compare equal.
            If Val(snpPais("dsValor").Value) = mskcdPais.Text Then

                glbSQL = "Select * FROM ParametrosGerais where dsChave = 'cdUF'"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, snpUnidadeFederacao) Then
                    supRollback()
                    GoTo TrataLimpaTela
                End If

                If Val(snpUnidadeFederacao("dsValor").Value) = mskcdUF.Text Then

                    glbSQL = "Select * FROM ParametrosGerais where dsChave = 'cdMunicipio'"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, snpMunicipio) Then
                        supRollback()
                        GoTo TrataLimpaTela
                    End If

                    If Val(snpMunicipio("dsValor").Value) = mskcdMunicipio.Text Then
                        supSMsgBox("Não é possível excluir este registro! Existem informações cadastradas para este Município.", vbExclamation)
                        mskcdPais.Enabled = True
                        mskcdUF.Enabled = True
                        mskcdMunicipio.Enabled = True
                        supVoltaCampo(mskcdPais)
                        Exit Sub
                    End If
                    snpMunicipio.Close()
                End If
                snpUnidadeFederacao.Close()
            End If
            snpPais.Close()
        End If

        ' If the user declines the confirmation, the method leaves without touching data or
        ' clearing the form.
        If supConfirmaExclusao() Then

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Authorization is checked after confirmation. A denial exits with the hourglass
            ' cursor set and no transaction open.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' From this point errors go to ErroTransacao, so a failure inside the transaction is
            ' handled by supVerificaErro.
            On Error GoTo ErroTransacao

            'Inicializa Transação de dados para rollback em caso de erro
            supBeginTrans()

            ' The log text is built before the DELETE, while the fields still hold the record.
            ' Example: "EXC MUNICIPIO-cdMunicipio:15, nmMunicipio: ..., cdUF: 21, sgMunicipio:
            ' ...". A blank sigla is logged as one space, matching what Grava stores.
            strDescricao = "EXC MUNICIPIO-cdMunicipio:" & Val(mskcdMunicipio.Text)
            strDescricao &= ", nmMunicipio: " & clsSQL.StringToSQL(txtnmMunicipio.Text, False)
            strDescricao &= ", cdUF: " & Val(mskcdUF.Text)
            strDescricao &= ", sgMunicipio: " & clsSQL.StringToSQL(If(Trim(txtsgMunicipio.Text) = "", " ", txtsgMunicipio.Text), False)

            ' The log is written before the delete. If either step fails, supRollback runs and the
            ' form is cleared, so supCommitTrans is never reached.
            If Not supLogAtualizacao(sbbButtonBar.Menu, strDescricao) Then
                supRollback()
                GoTo TrataLimpaTela
            End If

            'Limpa a variável com a instruçao de exclusao de municipio
            glbSQL = "DELETE FROM Municipio "
            glbSQL &= " WHERE cdPais = " & Val(mskcdPais.Text)
            glbSQL &= " AND cdUF = " & Val(mskcdUF.Text)
            glbSQL &= " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
            ' dbExecuteSQL runs the statement without returning a recordset, so no recordset
            ' argument is passed.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbExecuteSQL, glbPlataforma) Then
                supRollback()
                GoTo TrataLimpaTela
            End If

            supCommitTrans()

        Else

            Exit Sub

        End If

' A successful commit also falls through to this label, so the form is cleared after every
' completed delete.
TrataLimpaTela:
        supLimpaForm(Form)
        Exit Sub

ErroTransacao:
        ' When supVerificaErro returns 2, the form is cleared. When it returns 1, Resume runs the
        ' failing statement again. Any other result just leaves the method.
        Select Case supVerificaErro(Err)
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case 1
                ' Resume repeats the exact statement that raised the error. This only stops if a
                ' later attempt succeeds or supVerificaErro returns another value.
                Resume
        End Select
        Exit Sub

' Reached only for errors raised before the transaction starts.
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' Saves the form. The name is required, and the IBGE code too when in RS with country Brasil.
    ''' The Exclui button state set by mskcdMunicipio_Leave decides the statement: enabled means the
    ''' row was found, so UPDATE; disabled means INSERT. The write and the log share one
    ''' transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim strDescricao As String = ""

        On Error GoTo TrataErro

        If Not supPermiteGravacao(Form, False, True) Then Exit Sub

        If Not supCampoPreenchido(txtnmMunicipio) Then Exit Sub

        If glbPrefeitura.sgUF = "RS" And UCase(mskcdPais.Description) = "BRASIL" Then
            If Not supCampoPreenchido(mskcdIBGE) Then Exit Sub
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        On Error GoTo ErroTransacao

        'Inicializa Transação de dados para rollback em caso de erro
        supBeginTrans()

        ' Exclui is enabled only after mskcdMunicipio_Leave found the row, so this flag doubles as
        ' the "existing record" marker.
        If sbbButtonBar.Buttons("Exclui").Enabled Then
            glbSQL = "UPDATE Municipio SET "
            ' The key columns are set to the same values used in WHERE. mskcdMunicipio_Leave
            ' disabled those fields, so they still match the loaded row.
            glbSQL &= "cdPais = " & Val(mskcdPais.Text)
            glbSQL &= ", cdUF = " & Val(mskcdUF.Text)
            glbSQL &= ", cdMunicipio = " & Val(mskcdMunicipio.Text)
            ' Text values are passed through supDuplicaAspas and wrapped in double quotes,
            ' Chr(34). A blank sigla is stored as one space rather than an empty string.
            glbSQL &= ", nmMunicipio = " & Chr(34) & supDuplicaAspas(txtnmMunicipio.Text) & Chr(34)
            glbSQL &= ", sgMunicipio = " & Chr(34) & supDuplicaAspas(If(Trim(txtsgMunicipio.Text) = "", " ", txtsgMunicipio.Text)) & Chr(34)
            ' An empty IBGE field writes NULL; otherwise the numeric value is written, for example
            ' "123" becomes 123.
            glbSQL &= ", FK_MUNICIPIO_IBGE = " & If(String.IsNullOrEmpty(mskcdIBGE.Text), "NULL", CStr(Val(mskcdIBGE.Text)))
            glbSQL &= " WHERE "
            glbSQL &= "cdPais = " & Val(mskcdPais.Text)
            glbSQL &= " AND cdUF = " & Val(mskcdUF.Text)
            glbSQL &= " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
        Else
            glbSQL = "INSERT INTO Municipio ("
            glbSQL &= "cdPais, "
            glbSQL &= "cdUF, "
            glbSQL &= "cdMunicipio, "
            glbSQL &= "nmMunicipio, "
            glbSQL &= "sgMunicipio, "
            glbSQL &= "FK_MUNICIPIO_IBGE) "
            glbSQL &= "VALUES ("
            glbSQL &= Val(mskcdPais.Text)
            glbSQL &= ", " & Val(mskcdUF.Text)
            glbSQL &= ", " & Val(mskcdMunicipio.Text)
            glbSQL &= ", " & Chr(34) & supDuplicaAspas(txtnmMunicipio.Text) & Chr(34)
            glbSQL &= ", " & Chr(34) & supDuplicaAspas(If(Trim(txtsgMunicipio.Text) = "", " ", txtsgMunicipio.Text)) & Chr(34)
            ' The INSERT follows the same value rules as the UPDATE: quoted name, one-space sigla
            ' when blank, and NULL for an empty IBGE code.
            glbSQL &= "," & If(String.IsNullOrEmpty(mskcdIBGE.Text), "NULL", CStr(Val(mskcdIBGE.Text)))
            glbSQL &= ")"
        End If
        ' The write runs before the log, and a failure rolls back and clears the form.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbExecuteSQL, glbPlataforma) Then
            supRollback()
            GoTo TrataLimpaTela
        End If

        'Monta o log com os dados da alteração
        strDescricao = If(sbbButtonBar.Buttons("Exclui").Enabled, "ALT", "INC") & " MUNICIPIO-cdMunicipio:" & Val(mskcdMunicipio.Text)
        strDescricao &= ",  nmMunicipio: " & clsSQL.StringToSQL(txtnmMunicipio.Text, False)
        strDescricao &= ", cdUF: " & Val(mskcdUF.Text)
        strDescricao &= ", sgMunicipio: " & clsSQL.StringToSQL(If(Trim(txtsgMunicipio.Text) = "", " ", txtsgMunicipio.Text), False)

        'Grava o log com os dados da alteração
        If Not supLogAtualizacao(sbbButtonBar.Menu, strDescricao) Then
            supRollback()
            GoTo TrataLimpaTela
        End If

        'Finaliza Transação de dados com commit
        supCommitTrans()

' A successful save falls through here, so the form is always cleared after the commit.
TrataLimpaTela:
        supLimpaForm(Form)
        Exit Sub

ErroTransacao:
        Select Case supVerificaErro(Err)
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case 1
                Resume
        End Select
        Exit Sub

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' Resets the form for a new entry. The country comes from cdPais if a caller set it, otherwise
    ''' from glbPrefeitura; UF follows the same precedence. Names for prefilled codes are loaded
    ''' into the descriptions. Grava and Exclui stay disabled until mskcdMunicipio_Leave runs again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            'Se o cdPais for preenchido, coloca no campo
            If cdPais > 0 Then
                ' cdPais is cleared after use, so the next clear falls back to the configured
                ' country.
                mskcdPais.Text = cdPais
                cdPais = 0
                'Se há um parâmetro configurado coloca
            ElseIf glbPrefeitura.cdPais > 0 Then
                mskcdPais.Text = glbPrefeitura.cdPais
            Else
                mskcdUF.Clear()
            End If

            'Se o cdUF for preenchido, coloca no campo
            If cdUF > 0 Then
                mskcdUF.Text = cdUF
                cdUF = 0
                'Se há um parâmetro configurado coloca
            ElseIf glbPrefeitura.cdUF > 0 Then
                mskcdUF.Text = glbPrefeitura.cdUF
            Else
                mskcdUF.Clear()
            End If

            mskcdMunicipio.Clear()
            txtnmMunicipio.Clear()
            txtsgMunicipio.Clear()
            mskcdIBGE.Clear()

            'Se o código do País foi informado busca sua descrição
            If Val(mskcdPais.Text) <> 0 Then
                glbSQL = "SELECT nmPais FROM Pais WHERE Pais.cdPais = " & Val(mskcdPais.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, snpPais) Then Exit Sub
                ' When no row matches, the previous description is left as it was.
                If snpPais.RecordCount > 0 Then mskcdPais.Description = snpPais("nmPais").Value
                snpPais.Close()
            End If

            'Se o código da UF foi informado busca sua descrição
            If Val(mskcdUF.Text) <> 0 Then
                glbSQL = "SELECT nmUF FROM UnidadeFederacao "
                glbSQL &= " WHERE cdPais = " & Val(mskcdPais.Text)
                glbSQL &= " AND cdUF = " & Val(mskcdUF.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, snpUnidadeFederacao) Then Exit Sub
                If snpUnidadeFederacao.RecordCount > 0 Then mskcdUF.Description = snpUnidadeFederacao("nmUF").Value
                snpUnidadeFederacao.Close()
            End If

            ' Turning Exclui off also makes Grava treat the next save as an INSERT, until a lookup
            ' finds an existing row.
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdPais.Enabled = True
            mskcdUF.Enabled = True
            mskcdMunicipio.Enabled = True
            supVoltaCampo(mskcdPais)

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the first-time flag and initializes the form. The actual clearing happens on the first
    ''' Paint.
    ''' </summary>
    Public Sub Form_Load()

        Try
            'Esta variável é necessária para que o evento Paint sete as escalas com de acordo com o tamanho e cor do form
            locPrimeiraVez = True

            subInicializaForm(Form)

        Catch excecao As Exception
            ExibeException(Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The flag is reset before supLimpaForm runs, so repaints triggered while clearing do not
    ''' clear the form again.
    ''' </summary>
    Public Sub Form_Paint()

        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Form)
            End If
        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub


    ''' <summary>
    ''' When the code field is empty, it proposes MAX(cdMunicipio)+1 for the current country and UF
    ''' through subProximoNumero.
    ''' </summary>
    Public Sub mskcdMunicipio_Enter()

        Try
            If String.IsNullOrEmpty(mskcdMunicipio.Text) Then
                'Procura o próximo numero de código
                subProximoNumero()
            End If
        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' After country and UF are checked, it locks the three key fields and loads the municipality.
    ''' Grava is enabled whether or not the row exists; Exclui is enabled only when it does.
    ''' </summary>
    Public Sub mskcdMunicipio_Leave()

        Try
            'Verifica se o contrule está preenchido
            If Not supValidaCampo(mskcdMunicipio) Then Exit Sub

            'Verifica se o país foi preenchido
            If Not supCampoPreenchido(mskcdPais) Then Exit Sub

            'Verifica se a unidade federação foi preenchida
            If Not supCampoPreenchido(mskcdUF) Then Exit Sub

            'Verifica se o país e a UF foram cadastrados
            If Not funConsisteUF(mskcdPais, mskcdUF) Then Exit Sub

            'Verifica se o código foi informado
            If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub

            ' Locking the keys keeps Grava's WHERE clause pointing at the row loaded here.
            ' sbbButtonBar_Limpa or a blocked delete unlocks them again.
            mskcdPais.Enabled = False
            mskcdUF.Enabled = False
            mskcdMunicipio.Enabled = False

            'Pesquisa o código municipio informado
            glbSQL = Nothing

            glbSQL &= "SELECT M.nmMunicipio,"
            glbSQL &= "       M.sgMunicipio,"
            glbSQL &= "       M.FK_MUNICIPIO_IBGE,"
            glbSQL &= "       MI.NM_MUNICIPIO,"
            glbSQL &= "       UF.sgUF"
            glbSQL &= "  FROM Municipio M"
            glbSQL &= " INNER JOIN UNIDADEFEDERACAO UF"
            glbSQL &= "    ON UF.cdPais = M.cdPais"
            glbSQL &= "   AND UF.cdUF = M.cdUF"
            ' The LEFT JOIN still returns municipalities with no IBGE link. The INNER JOIN to
            ' UnidadeFederacao means a row whose UF is missing there is not found and is treated
            ' as new.
            glbSQL &= "  LEFT JOIN MUNICIPIO_IBGE MI"
            glbSQL &= "    ON MI.PKID = M.FK_MUNICIPIO_IBGE"
            glbSQL &= " WHERE M.cdPais = " & Val(mskcdPais.Text)
            glbSQL &= "   AND M.cdUF = " & Val(mskcdUF.Text)
            glbSQL &= "   AND M.cdMunicipio = " & Val(mskcdMunicipio.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, snpMunicipio) Then
                supVoltaCampo(mskcdMunicipio)
                Exit Sub
            End If

            sbbButtonBar.Buttons("Grava").Enabled = True

            If Not snpMunicipio.EOF Then

                sbbButtonBar.Buttons("Exclui").Enabled = True

                txtnmMunicipio.Text = snpMunicipio("nmMunicipio").Value
                txtsgMunicipio.Text = "" & snpMunicipio("sgMunicipio").Value
                mskcdIBGE.Text = snpMunicipio("FK_MUNICIPIO_IBGE").Value

                ' NM_MUNICIPIO is read only when the link exists, since otherwise the left join
                ' leaves it empty.
                If Not IsNull(snpMunicipio("FK_MUNICIPIO_IBGE").Value) Then
                    mskcdIBGE.Description = snpMunicipio("NM_MUNICIPIO").Value & "/" & snpMunicipio("sgUF").Value
                End If

            End If

            snpMunicipio.Close()

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Checks that the typed country exists. On success it stores the trimmed name as the
    ''' description; mskcdIBGE_Leave and Grava compare that description with BRASIL.
    ''' </summary>
    Public Sub mskcdPais_Leave()

        Try

            'Verifica se o campo país está preenchido
            If Not supValidaCampo(mskcdPais) Then Exit Sub

            'Verifica se o campo está preenchido
            If Not supCampoPreenchido(mskcdPais) Then Exit Sub

            'Verifica se um país foi cadastrado
            glbSQL = "SELECT nmPais FROM Pais WHERE Pais.cdPais = " & Val(mskcdPais.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, snpPais) Then
                supVoltaCampo(mskcdPais)
                Exit Sub
            End If

            ' For an unknown country the message is shown and focus returns, but the text is kept,
            ' unlike the UF case, which clears the field.
            If snpPais.RecordCount = 0 Then
                supSMsgBox("País não cadastrado.", vbExclamation)
                supVoltaCampo(mskcdPais)
            Else
                mskcdPais.Description = Trim(snpPais("nmPais").Value)
            End If

            snpPais.Close()

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the country and then the UF for that country. On success it shows the UF name and
    ''' proposes the lowest free municipality code through funProximoMunicipio.
    ''' </summary>
    Public Sub mskcdUF_Leave()

        Try
            Dim snpUnidadeFederacao As DAORecordset

            'Verifica se a Unidade Federação está preenchida
            If Not supValidaCampo(mskcdUF) Then Exit Sub

            'Verifica se o país está preenchido
            If Not supCampoPreenchido(mskcdPais) Then Exit Sub

            'Verifica se o país está cadastrado
            If Not funConsistePais(mskcdPais) Then
                supVoltaCampo(mskcdPais)
                Exit Sub
            End If

            'Verifica se o campo está preenchido
            If Not supCampoPreenchido(mskcdUF) Then Exit Sub

            glbSQL = "SELECT nmUF FROM UnidadeFederacao "
            glbSQL &= " WHERE cdPais = " & Val(mskcdPais.Text)
            glbSQL &= " and cdUF = " & Val(mskcdUF.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, snpUnidadeFederacao) Then
                supVoltaCampo(mskcdUF)
                Exit Sub
            End If

            'Verifica se o código informado existe
            If snpUnidadeFederacao.RecordCount = 0 Then
                supSMsgBox("Unidade da Federação não cadastrada.", vbExclamation)
                ' An unknown UF is cleared before focus returns, so the user must re-enter it.
                mskcdUF.Clear()
                supVoltaCampo(mskcdUF)
            Else
                mskcdUF.Description = snpUnidadeFederacao("nmUF").Value
                ' funProximoMunicipio fills gaps: with codes 1, 2 and 4 saved it returns 3, while
                ' subProximoNumero would propose 5.
                Dim proxCodigo As Integer = funProximoMunicipio(mskcdPais.Text, mskcdUF.Text)
                'Verifica se o próximo código está dentro do limite
                If proxCodigo = 100000 Then
                    supSMsgBox("Existe um código cadastrado de número 99999. Um próximo código excede os limites de cadastramento.", vbExclamation)
                    mskcdMunicipio.Clear()
                    Exit Sub
                End If
                ' The proposal overwrites any code already in the field each time the UF field is
                ' left with a valid UF.
                mskcdMunicipio.Text = proxCodigo
            End If

            snpUnidadeFederacao.Close()

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Proposes the highest saved code for the country and UF plus one. Example: MAX 41 gives 42.
    ''' </summary>
    Private Sub subProximoNumero()

        Try

            Dim snpRecordset As DAORecordset

            'Verifica se o campo está preenchido
            If Not supValidaCampo(mskcdMunicipio) Then Exit Sub

            'Pesquisa o cadastro de municípios e seleciona o último código cadastrado
            glbSQL = "SELECT MAX(cdMunicipio) AS PROXIMO FROM Municipio "
            glbSQL &= " WHERE cdPais = " & Val(mskcdPais.Text)
            glbSQL &= " AND cdUF = " & Val(mskcdUF.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, snpRecordset) Then Exit Sub

            ' MAX over no rows is NULL, so the first municipality of a UF gets code 1.
            If Not IsNull(snpRecordset("Proximo").Value) Then

                'Verifica se o próximo código está dentro do limite
                If snpRecordset("Proximo").Value = 100000 Then
                    supSMsgBox("Existe um código cadastrado de número 99999. Um próximo código excede os limites de cadastramento.", vbExclamation)
                    mskcdMunicipio.Clear()
                    Exit Sub
                Else
                    mskcdMunicipio.Text = Val(snpRecordset("Proximo").Value) + 1
                End If

            Else
                mskcdMunicipio.Text = "1"
            End If

            snpRecordset.Close()

            Exit Sub

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' When no IBGE code is set yet, it looks for an IBGE municipality in the same country and UF
    ''' whose name equals the typed name. If one is found, its PKID and name/UF description are
    ''' filled in; otherwise the field stays empty. Only the first matching row is used.
    ''' </summary>
    Public Sub txtnmMunicipio_Leave()

        Try
            Dim snpIBGE As DAORecordset

            'Verifica se o campo está preenchido
            If Not supValidaCampo(txtnmMunicipio) Then Exit Sub

            'Verifica se o campo está preenchido
            If Not supCampoPreenchido(txtnmMunicipio) Then Exit Sub

            'Verifica se veio informação na aba de consulta pelo banco IBGE
            If mskcdIBGE.Text = Nothing Then
                glbSQL = Nothing

                glbSQL &= "SELECT MI.PKID,"
                glbSQL &= "       MI.NM_MUNICIPIO,"
                glbSQL &= "       UF.sgUF"
                glbSQL &= "  FROM MUNICIPIO_IBGE MI"
                glbSQL &= " INNER JOIN UNIDADEFEDERACAO UF"
                glbSQL &= "    ON UF.cdPais = MI.CD_PAIS"
                glbSQL &= "   AND UF.cdUF = MI.CD_UF"
                glbSQL &= " WHERE MI.CD_PAIS = " & Val(mskcdPais.Text)
                glbSQL &= "   AND MI.CD_UF = " & Val(mskcdUF.Text)
                ' This is an equality test, so the typed name must match NM_MUNICIPIO as the
                ' database compares strings.
                glbSQL &= "   AND MI.NM_MUNICIPIO = " & Chr(34) & supDuplicaAspas(txtnmMunicipio.Text) & Chr(34)

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, snpIBGE) Then
                    Exit Sub
                End If

                If Not snpIBGE.EOF Then
                    mskcdIBGE.Text = snpIBGE("PKID").Value
                    mskcdIBGE.Description = snpIBGE("NM_MUNICIPIO").Value & "/" & snpIBGE("sgUF").Value
                End If

                snpIBGE.Close()
            End If

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Only validates the sigla. Emptiness is not enforced, because Grava stores a blank sigla as
    ''' one space.
    ''' </summary>
    Public Sub txtsgMunicipio_Leave()

        Try
            'Verifica se o campo está preenchido
            supValidaCampo(txtsgMunicipio)

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    'Obtém o próximo código Municipio-----------------------------------------------

#Region "Código dos Municípios"

    ''' <summary>
    ''' Searches upward from 1 and returns the first code with no Municipio row for the given
    ''' country and UF. This costs one query per used code. If codes 1 to 9999 are all taken, it
    ''' returns 10000.
    ''' </summary>
    Private Function funProximoMunicipio(ByVal parcdPais As String, ByVal parcdUF As String) As Int16

        Dim i As Int16 = 1

        Do
            ' Using disposes each query object at the end of every iteration, including when
            ' Return leaves the loop early.
            Using cmd As New clsQuery("", Nothing)

                ' The country, UF and candidate code are passed as the arguments for placeholders
                ' {0}, {1} and {2}.
                cmd.Append("SELECT cdMunicipio AS PROXIMO FROM Municipio Where cdPais = {0} AND cdUF = {1} AND cdMunicipio = {2}", parcdPais, parcdUF, i)
                cmd.Open("", -1)
                If Not cmd.HasRecords Then
                    Return i
                End If

            End Using
            i += 1
        Loop While i <= 9999

        Return 10000

    End Function

#End Region

End Class
