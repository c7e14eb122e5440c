' Configures the single record in InstalacaoAtoLegal: the certificate number, three text codes,
' the portaria document type and the mask for numbering legal documents. Form_Load reads that row,
' turns its stored mask ('#' and '.') into the on-screen form ('9' and '.'), and fixes the lotação
' checkbox as the baseline. chkinLotacao_Leave rebuilds the mask when the checkbox changes,
' refusing the change if existing DocumentoLegal numbers already use a lotação part.
' sbbButtonBar_Grava turns the on-screen mask back into the stored form and replaces the row
' inside a transaction. The Leave and ButtonClick handlers fill and check the code fields through
' lookups that leave their result in glbItemSelect.
Imports VBLibrary
Imports SULibrary

Public Class clrParametrizacaoAto
    Inherits SULibrary.SUControlador

    '-------------------------------------------------------------------------------------------------
    ' Declaração de variáveis globais a este form 
    '-------------------------------------------------------------------------------------------------

    Dim glfNovoTexto As String = ""
    ''' <summary>
    ''' Second output of TiraMascaraAto; read as a number right after each call in
    ''' chkinLotacao_Leave.
    ''' </summary>
    Dim glfRetorno As String = ""

    ''' <summary>
    ''' Mask as shown on screen, made of '9' digits with an optional '.' after the first eleven. Set
    ''' by Form_Load and chkinLotacao_Leave, and read by sbbButtonBar_Grava to build the stored
    ''' mask.
    ''' </summary>
    Dim glfTextoMascara As String = ""
    ''' <summary>
    ''' Checkbox value as loaded from the saved mask (1 when it has a '.'). chkinLotacao_Leave
    ''' compares against it and puts it back when a change is refused or cancelled.
    ''' </summary>
    Dim glfInLotacao As Short
    ''' <summary>
    ''' Number of leading '#' characters in GlbMascara, counted once in Form_Load. It sets how many
    ''' digits follow the '.' when lotação is turned on.
    ''' </summary>
    Dim glfTamanho As Short

    '-------------------------------------------------------------------------------------------------
    ' Início das rotinas deste form
    '-------------------------------------------------------------------------------------------------

    Public Sub chkinLotacao_Leave()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : chkinLotacao_Leave
        ' Tabelas   : 
        ' Locks     :
        ' Parâmetros: 
        ' Alterações: 
        ' Em        : 
        '--------------------------------------------------------------------------------------------

        Dim lngI As Short

        ' Closed both after the scan and again in Finally; it stays Nothing when Form_Load-style
        ' creation fails before assignment.
        Dim dbsAux As DAORecordset

        Try

            ' Leaves with nothing changed when the control's own validation fails.
            If supValidaCampo(chkinLotacao) = False Then
                GoTo saida
            End If

            ' A leave with the value unchanged from the loaded baseline needs neither the check
            ' nor a mask rebuild.
            If glfInLotacao = chkinLotacao.Value Then GoTo saida 'Foi digitado o mesmo valor

            ' Baseline 1 means the saved mask had a lotação part and the user is removing it,
            ' which is only allowed when no stored number uses that part.
            If glfInLotacao = 1 Then  'Foi desmarcado o indicador de Com Lotação

                Dim lbfValido As Boolean = True
                ' Forward-only read of every document number; the loop stops at the first number
                ' whose lotação part is above zero.
                If Not supCreateRecordset("SELECT nrDocumentoLegal from DocumentoLegal", 0,
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supForward, glbPlataforma, dbsAux) Then
                    GoTo saida
                End If

                While dbsAux.EOF = False

                    ' The function result lands in glbItemSelect, but only glfRetorno is tested to
                    ' decide the case.
                    glbItemSelect = TiraMascaraAto(CStr(dbsAux("nrDocumentoLegal").Value), glfRetorno)
                    ' A value above zero means this number was entered with a lotação part, so
                    ' dropping the part would leave it inconsistent with the new mask.
                    If CShort(glfRetorno) > 0 Then
                        lbfValido = False
                        Exit While
                    Else
                        dbsAux.MoveNext()
                    End If
                End While

                dbsAux.Close()

                ' On refusal the checkbox goes back to the baseline so the screen still matches
                ' the saved mask.
                If lbfValido = False Then

                    Call supSMsgBox("Esta mudança não será permitida por já haver dados cadastrados como lotação.",
                                    vbExclamation)
                    chkinLotacao.Value = glfInLotacao
                    Call supVoltaCampo(chkinLotacao)

                Else

                    'Não há registros com lotação então pode ser permitida a alteração

                    If chkinLotacao.Value = 1 Then
                        ' Eleven digits, a dot, then glfTamanho digits; with glfTamanho = 4 the
                        ' mask becomes "99999999999.9999".
                        glfTextoMascara = "99999999999."
                        For lngI = 1 To glfTamanho
                            glfTextoMascara = glfTextoMascara & "9"
                        Next
                        lbldsmascara.Caption = glfTextoMascara
                    Else
                        ' Without lotação the mask is just the eleven-digit part.
                        glfTextoMascara = "99999999999"
                        lbldsmascara.Caption = glfTextoMascara
                    End If
                End If

            Else

                ' Turning lotação on is not checked against the data; the user only confirms. 6 is
                ' the vbYes result of a Yes/No box.
                If supFMsgBox("Atenção: não é aconselhável" _
                        & " mudanças caso haja algum número Documento Legal gravado na" _
                        & " base dados, porque a máscara afeta diretamente no" _
                        & " cadastramento do número do Documento Legal. Confirma a mudança?",
                                         vbYesNo + vbQuestion, 0) = 6 Then
                    ' Same mask rebuild as the branch above, so both paths give an identical
                    ' caption for the same checkbox value.
                    If chkinLotacao.Value = 1 Then
                        glfTextoMascara = "99999999999."
                        For lngI = 1 To glfTamanho
                            glfTextoMascara = glfTextoMascara & "9"
                        Next
                        lbldsmascara.Caption = glfTextoMascara
                    Else
                        glfTextoMascara = "99999999999"
                        lbldsmascara.Caption = glfTextoMascara
                    End If
                Else

                    ' Answering No restores the baseline, and the mask and caption stay as they
                    ' were.
                    chkinLotacao.Value = glfInLotacao

                End If
            End If
        Catch exc As Exception
            ' Errors are passed to the shared handler. Because of the Finally, the recordset is
            ' closed on every exit path, including the GoTo jumps.
            Call supTrataErro(Err, Nothing)
        Finally
            If dbsAux IsNot Nothing Then dbsAux.Close()
        End Try

saida:

    End Sub

    ''' <summary>
    ''' Opens the generic lookup for document types. The search parameters travel through globals,
    ''' which must all be set before supConsultaTabela runs because it is called with no table
    ''' arguments.
    ''' </summary>
    Public Sub mskcdTipoDocumentoLegal_ButtonClick()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : mskcdtipodocumentolegal_buttonclick
        ' Tabelas   : 
        ' Locks     :
        ' Parâmetros: 
        ' Alterações: 
        ' Em        : 
        '--------------------------------------------------------------------------------------------

        Try

            ' The hourglass is reset in Finally, so an early GoTo or an error still restores the
            ' pointer.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo Documento "
            glbNomeTabela = "TipoDocumentoLegal"
            ' Bracketed field list and column titles are matched by position: code first, then
            ' name.
            glbCampo = "[cdTipoDocumentoLegal][DsTipoDocumentoLegal]"
            glbNomeColunas = "[Código] [Nome]"
            ' Field whose value the lookup hands back through glbItemSelect.
            glbRetorno = "cdTipoDocumentoLegal"
            glbSQL = "Select * from TipoDocumentoLegal order by DsTipoDocumentoLegal"

            'Chama a rotina de consultas genéricas, passando o nome da tabela, o campo
            'de retorno, as colunas a serem apresentadas e a expressão SQL necessária.
            Call supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was picked; the field is handed to
            ' supVoltaCampo and the rest is skipped.
            If glbItemSelect <> "" Then
                mskcdTipoDocumentoLegal.Text = glbItemSelect
            Else

                Call supVoltaCampo(mskcdTipoDocumentoLegal)
                GoTo saida

            End If

            ' The text is tested again after assignment, and only a non-empty code gets a
            ' description.
            If mskcdTipoDocumentoLegal.Text = "" Then

                Call supVoltaCampo(mskcdTipoDocumentoLegal)

            Else

                ' Description is read from TipoDocumentoLegal by code; afterwards supVoltaCampo
                ' moves on to the portaria text field.
                mskcdTipoDocumentoLegal.Description = BuscaDescricao("TipoDocumentoLegal",
                                                    mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")

                Call supVoltaCampo(mskcdTextoPortaria)

            End If

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

saida:

    End Sub

    ''' <summary>
    ''' Text picker for the certificate text. It is the only picker here that also calls BuscaTexto
    ''' after filling the code and description.
    ''' </summary>
    Public Sub mskCdTexto_ButtonClick()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : mskCdTexto_ButtonClick
        ' Tabelas   : 
        ' Locks     :
        ' Parâmetros: 
        ' Alterações: 
        ' Em        : 
        '--------------------------------------------------------------------------------------------

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' ConsultaTabela leaves its selection in glbItemSelect, which is empty when nothing
            ' was chosen.
            ConsultaTabela("Texto", "")

            If glbItemSelect <> "" Then
                mskCdTexto.Text = glbItemSelect
                mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
                Call BuscaTexto(mskCdTexto.Text)
            Else
                Call supVoltaCampo(mskCdTexto)
            End If

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try


    End Sub

    ''' <summary>
    ''' Text picker for the grade text; it fills the code and its description, or hands the field
    ''' back to supVoltaCampo when nothing is picked.
    ''' </summary>
    Public Sub mskcdTextoGrade_ButtonClick()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : mskcdTextoGrade_ButtonClick
        ' Tabelas   : 
        ' Locks     :
        ' Parâmetros: 
        ' Alterações: 
        ' Em        : 
        '--------------------------------------------------------------------------------------------

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Texto", "")

            If glbItemSelect <> "" Then
                mskcdTextoGrade.Text = glbItemSelect
                mskcdTextoGrade.Description = ProcuraTexto(mskcdTextoGrade.Text)
            Else
                Call supVoltaCampo(mskcdTextoGrade)
            End If

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try


    End Sub

    ''' <summary>
    ''' Same picker flow as the grade text, writing into the portaria text field.
    ''' </summary>
    Public Sub mskcdTextoPortaria_ButtonClick()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : mskcdTextoPortaria_ButtonClick
        ' Tabelas   : 
        ' Locks     :
        ' Parâmetros: 
        ' Alterações: 
        ' Em        : 
        '--------------------------------------------------------------------------------------------

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Texto", "")

            If glbItemSelect <> "" Then
                mskcdTextoPortaria.Text = glbItemSelect
                mskcdTextoPortaria.Description = ProcuraTexto(mskcdTextoPortaria.Text)
            Else
                Call supVoltaCampo(mskcdTextoPortaria)
            End If

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try


    End Sub

    ''' <summary>
    ''' Saves the configuration. Both required fields are checked first, then the mask is converted
    ''' and the single row is replaced inside one transaction, then the audit log is written and
    ''' cached report results are cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : sbbButtonBar_Grava
        ' Tabelas   : 
        ' Locks     :
        ' Parâmetros: 
        ' Alterações: 
        ' Em        : 
        '--------------------------------------------------------------------------------------------

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Certificate number and certificate text are required; the other codes may be empty
            ' and are saved as 0 through Val.
            If supCampoPreenchido(mskNrCertidao) = False Then GoTo saida
            If supCampoPreenchido(mskCdTexto) = False Then GoTo saida

            Dim lngI As Integer
            Dim lngCont As Integer
            Dim lngAux As Integer

            glfNovoTexto = ""

            ' Converts the on-screen mask back to the stored form, '9' to '#' and '.' kept,
            ' stopping at the first other character or after 47 characters. "99999999999.9999"
            ' becomes "###########.####".
            For lngI = 1 To 47
                Select Case Mid(glfTextoMascara, lngI, 1)
                    Case "9"
                        glfNovoTexto = Trim(glfNovoTexto & "#")
                    Case "."
                        glfNovoTexto = Trim(glfNovoTexto & ".")
                    Case Else
                        Exit For
                End Select
            Next

            ' The position of the dot decides whether the mask has a lotação part; any dot within
            ' the first twelve characters counts.
            lngAux = InStr(glfTextoMascara, ".")

            ' With no usable dot the length is checked. Over 11 characters, eleven nines are
            ' stored. Otherwise a '9' is prepended for each position from the length up to 10, so
            ' an empty mask (length 0) gets 11 nines and an 11-character mask gets none.
            If (lngAux > 0 And lngAux < 13) = False Then
                lngCont = Len6(glfTextoMascara)
                If lngCont > 11 Then
                    glfNovoTexto = "99999999999"
                Else
                    For lngI = lngCont To 10
                        glfNovoTexto = "9" & glfNovoTexto
                    Next
                End If
            End If

            ' Authorization is checked only after the required fields and before anything is
            ' written.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then GoTo saida

            ' Inner Try so that any exception during the writes rolls back before being rethrown
            ' to the outer handler.
            Try
                Call supBeginTrans()

                ' The table holds a single configuration row: every existing row is deleted and
                ' one is inserted within the same transaction.
                If Not supCreateRecordset("DELETE FROM InstalacaoAtoLegal", 0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDTadd, glbPlataforma) Then
                    ' On a failed write the transaction is rolled back and Grava is disabled; only
                    ' mskNrCertidao_Leave turns it back on.
                    Call supRollback()
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    Call supVoltaCampo(mskNrCertidao)
                    GoTo saida
                End If

                ' Numeric fields go through Val, so blank or non-numeric text is stored as 0. The
                ' mask is quoted with its quotes doubled, and a blank mask falls back to eleven
                ' nines.
                If Not supCreateRecordset($"INSERT INTO InstalacaoAtoLegal (
                        NrCertidao,
                        cdTextoCertidao,
                        cdTextoGrade,
                        dsMascara,
                        cdTipoDocumentoLegalPortaria,
                        cdTextoPortaria)
                    VALUES (
                        {Val(mskNrCertidao.Text)},
                        {Val(mskCdTexto.Text)},
                        {Val(mskcdTextoGrade.Text)},
                        ""{supDuplicaAspas(If(Trim(glfNovoTexto) = "", "99999999999", Trim(glfNovoTexto)))}"",
                        {Val(mskcdTipoDocumentoLegal.Text)},
                        {Val(mskcdTextoPortaria.Text)})", 0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDTadd, glbPlataforma) Then
                    Call supRollback()
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    Call supVoltaCampo(mskNrCertidao)
                    GoTo saida
                End If

                'Completou todas as atualizações 
                Call supCommitTrans()
            Catch exc As Exception
                ' Rollback first, then the exception is rethrown so the outer Catch reports it and
                ' the log and cleanup steps are skipped.
                Call supRollback()
                Throw
            End Try

            'Geracao log de auditoria
            Call supLogAtualizacao(sbbButtonBar.Menu, "ALT InstalacaoAtoLegal")

            '2013-03-12 - Ato Legal
            'Executar o delete porque os relatórios utilizam a tabela de resultado para ir ao banco de dados, 
            'então quando for gravado o ato legal, os relatórios que apresentarem a numeração, tanto 
            'a grade percentual como a remuneratória, deverão ser executados novamente
            'para que o registro de resultado tenha o dado que será buscado do Banco.
            'Como os relatórios não são muitos ficará desse jeito, gerando a nova formatação.
            Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 35)

            ' After a successful save Grava stays off until the certificate number field is left
            ' again with valid content.
            sbbButtonBar.Buttons("Grava").Enabled = False
            Call supVoltaCampo(mskNrCertidao)

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

saida:

    End Sub

    ''' <summary>
    ''' Resets the input controls and the mask caption. glfTextoMascara and glfInLotacao keep their
    ''' values, so a later Grava still converts the mask held in glfTextoMascara.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : sbbButtonBar_Limpa
        ' Tabelas   : 
        ' Locks     :
        ' Parâmetros: 
        ' Alterações: 
        ' Em        : 
        '--------------------------------------------------------------------------------------------

        Try

            'Ação em botão limpar 
            mskCdTexto.Clear()
            mskcdTextoGrade.Clear()
            mskNrCertidao.Clear()
            mskcdTipoDocumentoLegal.Clear()
            mskcdTextoPortaria.Clear()
            ' Only the checkbox is reset; the baseline in glfInLotacao is unchanged.
            chkinLotacao.Value = 0

            lbldsmascara.Caption = ""

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Counts the leading '#' characters of the global GlbMascara by writing one '9' per '#' into
    ''' glfNovoTexto, up to 47 and stopping at the first other character. "####x" gives "9999", so
    ''' Form_Load sets glfTamanho to 4.
    ''' </summary>
    Private Sub ContaMascara()

        Dim Vetor As Short

        ' glfNovoTexto is shared scratch space, so it is cleared before building.
        glfNovoTexto = ""

        For Vetor = 1 To 47

            Select Case Mid(GlbMascara, Vetor, 1)

                Case "#"

                    glfNovoTexto = Trim(glfNovoTexto & "9")

                Case Else

                    Exit For
            End Select

        Next

    End Sub


    ''' <summary>
    ''' Loads the saved configuration into the controls. glfTamanho is computed first because
    ''' chkinLotacao_Leave depends on it, even when no row exists yet.
    ''' </summary>
    Public Sub Form_Load()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : Form_Load
        ' Tabelas   :
        ' Locks     :
        ' Parâmetros:
        ' Alterações:
        ' Em        :
        '--------------------------------------------------------------------------------------------

        Dim dbsAux As DAORecordset

        Dim lngI As Integer
        Dim lngAux As Integer

        Try

            Call ajustaPropriedadesPadrao(Form)

            Call ContaMascara()
            ' Length of the '9' string just built by ContaMascara, used later as the digit count
            ' after the dot.
            glfTamanho = Len6(glfNovoTexto)

            ' Opens the InstalacaoAtoLegal table directly; only its first row is read.
            If Not supCreateRecordset("InstalacaoAtoLegal", 0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supForward, glbPlataforma, dbsAux) Then GoTo saida

            ' With no saved row all fields stay empty and glfInLotacao keeps its default of 0.
            If dbsAux.EOF = False Then

                mskNrCertidao.Text = dbsAux("NrCertidao").Value
                mskCdTexto.Text = dbsAux("cdTextoCertidao").Value
                mskcdTextoGrade.Text = dbsAux("cdTextoGrade").Value
                ' A null or too-short stored mask falls back to eleven '#'. glfTextoMascara is
                ' replaced anyway at the end of this block by the converted mask.
                If IsNull(dbsAux("dsMascara").Value) Then
                    glfTextoMascara = "###########"
                Else
                    glfTextoMascara = dbsAux("dsMascara").Value
                End If
                If Len6(Trim(glfTextoMascara)) < 11 Then
                    glfTextoMascara = "###########"
                End If

                ' A '.' anywhere in the stored mask marks lotação. The value is also kept as the
                ' baseline that chkinLotacao_Leave compares against.
                chkinLotacao.Value = 0
                If InStr(dbsAux("dsMascara").Value, ".") > 0 Then
                    chkinLotacao.Value = 1
                End If
                glfInLotacao = chkinLotacao.Value

                glfNovoTexto = ""

                ' Stored-to-screen conversion, the reverse of the one in sbbButtonBar_Grava: '#'
                ' becomes '9', '.' is kept, and the first other character ends it.
                For lngI = 1 To 47
                    Select Case Mid(dbsAux("dsMascara").Value, lngI, 1)
                        Case "#"
                            glfNovoTexto = Trim(glfNovoTexto & "9")
                        Case "."
                            glfNovoTexto = Trim(glfNovoTexto & ".")
                        Case Else
                            Exit For
                    End Select
                Next

                'Máscara para lançamento de valores zerados
                'teste de Empresa com LOTAÇÃO somente

                Dim lbfTexto As String = dbsAux("dsMascara").Value

                ' Same padding rule as in sbbButtonBar_Grava, but based on the stored text. A
                ' stored "#########" (9 characters, no dot) becomes "999999999", then two '9's are
                ' prepended for positions 9 and 10, giving eleven.
                lngAux = InStr(lbfTexto, ".")

                If (lngAux > 0 And lngAux < 13) = False Then
                    lngI = Len6(lbfTexto)
                    If lngI > 11 Then
                        glfNovoTexto = "99999999999"
                    Else
                        For lngI = lngI To 10
                            glfNovoTexto = "9" & glfNovoTexto
                        Next
                    End If
                End If

                ' From here the screen mask and the caption both come from the converted stored
                ' mask.
                glfTextoMascara = glfNovoTexto
                lbldsmascara.Caption = glfTextoMascara

                lngAux = CShort(Val(glfRetorno))

                mskcdTipoDocumentoLegal.Text = dbsAux("cdTipoDocumentoLegalPortaria").Value
                mskcdTextoPortaria.Text = dbsAux("cdTextoPortaria").Value

                ' Descriptions are looked up only for codes above zero, so empty or zero codes are
                ' shown without one.
                If Val(mskcdTipoDocumentoLegal.Text) > 0 Then
                    mskcdTipoDocumentoLegal.Description = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                End If
                If Val(mskcdTextoPortaria.Text) > 0 Then
                    mskcdTextoPortaria.Description = ProcuraTexto(mskcdTextoPortaria.Text)
                End If

                ' The certificate and grade texts are described here through BuscaDescricao on the
                ' Texto table, not through ProcuraTexto as in the pickers.
                If Val(mskCdTexto.Text) > 0 Then
                    mskCdTexto.Description = BuscaDescricao("Texto", mskCdTexto.Text, "CdTexto", "nmTexto", "")
                End If
                If Val(mskcdTextoGrade.Text) > 0 Then
                    mskcdTextoGrade.Description = BuscaDescricao("Texto", mskcdTextoGrade.Text, "CdTexto", "nmTexto", "")
                End If
                If Val(mskcdTextoPortaria.Text) > 0 Then
                    mskcdTextoPortaria.Description = ProcuraTexto(mskcdTextoPortaria.Text)
                End If

            End If

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' Closes the recordset on every path, including the early GoTo when it could not be
            ' opened.
            If dbsAux IsNot Nothing Then dbsAux.Close()
        End Try

saida:

    End Sub

    ''' <summary>
    ''' The certificate text is required: empty is rejected by supCampoPreenchido, and an unknown
    ''' code shows a message and hands the field back to supVoltaCampo.
    ''' </summary>
    Public Sub mskcdTexto_Leave()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : mskcdTexto_Leave
        ' Tabelas   :
        ' Locks     :
        ' Parâmetros:
        ' Alterações:
        ' Em        :
        '--------------------------------------------------------------------------------------------

        Try

            If supValidaCampo(mskCdTexto) = False Then Exit Sub '.................... campo inválido
            If supCampoPreenchido(mskCdTexto) = False Then Exit Sub

            ' Cleared before the lookup so a stale description is never left next to a changed
            ' code.
            mskCdTexto.Description = ""

            If mskCdTexto.Text = "" Then Exit Sub

            mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)

            ' An empty description from ProcuraTexto is treated as a code that does not exist.
            If mskCdTexto.Description = "" Then
                Call supSMsgBox("Texto não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskCdTexto)
            End If

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The grade text is optional; a zero or blank code leaves before the description is cleared,
    ''' so any previous description stays shown.
    ''' </summary>
    Public Sub mskcdTextoGrade_Leave()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : mskcdTextoGrade_Leave
        ' Tabelas   :
        ' Locks     :
        ' Parâmetros:
        ' Alterações:
        ' Em        :
        '--------------------------------------------------------------------------------------------

        Try

            If supValidaCampo(mskcdTextoGrade) = False Then Exit Sub '.................... campo inválido
            ' Val of blank text is 0, so this also covers an empty field.
            If Val(mskcdTextoGrade.Text) = 0 Then GoTo saida

            mskcdTextoGrade.Description = ""

            If mskcdTextoGrade.Text = "" Then Exit Sub

            mskcdTextoGrade.Description = ProcuraTexto(mskcdTextoGrade.Text)

            If mskcdTextoGrade.Description = "" Then
                Call supSMsgBox("Texto não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskcdTextoGrade)
            End If

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
        End Try

saida:

    End Sub

    ''' <summary>
    ''' The portaria text is optional; its description is cleared first, so a zero or blank code
    ''' ends with no description.
    ''' </summary>
    Public Sub mskcdTextoPortaria_Leave()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : mskcdTextoPortaria_Leave
        ' Tabelas   :
        ' Locks     :
        ' Parâmetros:
        ' Alterações:
        ' Em        :
        '--------------------------------------------------------------------------------------------

        Try

            mskcdTextoPortaria.Description = ""

            If supValidaCampo(mskcdTextoPortaria) = False Then Exit Sub
            If Val(mskcdTextoPortaria.Text) = 0 Then Exit Sub

            mskcdTextoPortaria.Description = ProcuraTexto(mskcdTextoPortaria.Text)

            If mskcdTextoPortaria.Description = "" Then
                Call supSMsgBox("Texto não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskcdTextoPortaria)
            End If

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The document type is optional; an empty code leaves with the description cleared, while an
    ''' unknown code shows a message.
    ''' </summary>
    Public Sub mskcdTipoDocumentoLegal_Leave()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : mskcdtipodocumentolegal_leave
        ' Tabelas   :
        ' Locks     :
        ' Parâmetros:
        ' Alterações:
        ' Em        :
        '--------------------------------------------------------------------------------------------

        Try

            If supValidaCampo(mskcdTipoDocumentoLegal) = False Then Exit Sub

            mskcdTipoDocumentoLegal.Description = ""

            If mskcdTipoDocumentoLegal.Text = "" Then Exit Sub

            mskcdTipoDocumentoLegal.Description = BuscaDescricao("TipoDocumentoLegal",
                                                mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
            If mskcdTipoDocumentoLegal.Description = "" Then
                Call supSMsgBox("Tipo de Documento da Portaria não cadastrado.",
                                vbExclamation)
                Call supVoltaCampo(mskcdTipoDocumentoLegal)
            End If

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The only place in this class that turns the Grava button on, once the certificate number is
    ''' valid and filled.
    ''' </summary>
    Public Sub mskNrCertidao_Leave()

        '--------------------------------------------------------------------------------------------
        ' Rotina    : mskNrCertidao_Leave
        ' Tabelas   :
        ' Locks     :
        ' Parâmetros:
        ' Alterações:
        ' Em        :
        '--------------------------------------------------------------------------------------------

        Try

            If supValidaCampo(mskNrCertidao) = False Then Exit Sub
            If supCampoPreenchido(mskNrCertidao) = False Then Exit Sub

            sbbButtonBar.Buttons("Grava").Enabled = True

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The form interface is passed to the base controller, which the sup* helpers used here belong
    ''' to.
    ''' </summary>
    Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

    'design automation created field declaration
    Public WithEvents chkinLotacao As SUControls.ISUCheckBox
    Public WithEvents lbldsmascara As SUControls.ISULabel
    Public WithEvents mskcdTipoDocumentoLegal As SUControls.ISUMask
    Public WithEvents mskcdTextoPortaria As SUControls.ISUMask
    Public WithEvents mskCdTexto As SUControls.ISUMask
    Public WithEvents mskcdTextoGrade As SUControls.ISUMask
    ''' <summary>
    ''' Its "Grava" button is turned on only by mskNrCertidao_Leave and turned off after every save
    ''' attempt that reaches the writes.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskNrCertidao As SUControls.ISUMask
End Class
