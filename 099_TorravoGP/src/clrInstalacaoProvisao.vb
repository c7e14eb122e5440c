' Maintains the configuration row of the InstalacaoProvisao table: twelve verba codes, a start
' month and a checkbox flag, each shown in a control of the form this controller drives. Form_Load
' and sbbButtonBar_Limpa read the row into the fields. The Leave handlers and
' mskcdVerba_ButtonClick check each code as it is entered, and sbbButtonBar_Grava checks
' everything again before inserting the row when the table is empty or updating it otherwise. Each
' verba check first reads the CdTipoIntegracao of the TipoIntegracao row flagged
' inIntegracaoPadrao = -1, because that number selects which Variavel table is searched. Queries
' share the globals glbSQL and glbSnapShot, and glbParametro carries the integration type into
' VerificaVerba, so the order of these reads and calls matters.
Imports SULibrary
Imports SUTL = SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modComum
Imports Torravo.GP.modGPLIB


''' <summary>
''' Controller bound to an SUControls form through the constructor; the handlers work on the public
''' WithEvents control fields below, which must be assigned before any handler runs.
''' </summary>
Public Class clrInstalacaoProvisao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Twelve verba code fields in four groups (ProvFer, Prov13s, ReverFer, Rever13s), each with a
    ''' plain, an Encargos and a Suple variant. Each maps to the InstalacaoProvisao column with the
    ''' same name minus the msk prefix, and an empty field is stored as 0.
    ''' </summary>
    Public WithEvents mskcdVerbaProv13sSuple As SUControls.ISUMask
    Public WithEvents mskcdVerbaProv13s As SUControls.ISUMask
    Public WithEvents mskcdVerbaProv13sEncargos As SUControls.ISUMask
    Public WithEvents mskcdVerbaProvFerSuple As SUControls.ISUMask
    Public WithEvents mskcdVerbaProvFer As SUControls.ISUMask
    Public WithEvents mskcdVerbaProvFerEncargos As SUControls.ISUMask
    Public WithEvents mskcdVerbaRever13sSuple As SUControls.ISUMask
    Public WithEvents mskcdVerbaRever13s As SUControls.ISUMask
    Public WithEvents mskcdVerbaRever13sEncargos As SUControls.ISUMask
    Public WithEvents mskcdVerbaReverFerSuple As SUControls.ISUMask
    Public WithEvents mskcdVerbaReverFer As SUControls.ISUMask
    Public WithEvents mskcdVerbaReverFerEncargos As SUControls.ISUMask

    ''' <summary>
    ''' Its Grava button is enabled by edits that pass validation and disabled after a successful
    ''' save or a Limpa.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' FormattedText is read as mm/yyyy and gets "01/" prepended to form a full date; for example,
    ''' 03/2024 becomes 01/03/2024.
    ''' </summary>
    Public WithEvents mskDtInicioProv As SUControls.ISUMask
    ''' <summary>
    ''' Its Value is written unchanged into the IdNaoConsMesFerias column and read back from it.
    ''' </summary>
    Public WithEvents chkNaoConsideraMesFerias As SUControls.ISUCheckBox


    ''' <summary>
    ''' Opens a lookup of verbas limited to the default integration type and copies the chosen code
    ''' into the active field.
    ''' </summary>
    Public Sub mskcdVerba_ButtonClick()

        Dim mskcdVerba As SUControls.ISUMask
        Dim slTipoIntegracao As Short


        Try

            ' The result goes into whichever control ActiveControl6 returns, so this handler is
            ' not tied to one field; if that control is not an ISUMask, the assignment throws and
            ' supTrataErro reports it.
            mskcdVerba = Me.Form.ActiveControl6

            ' CdTipoIntegracao of the default row names the Variavel table that limits the lookup;
            ' if no row is flagged, slTipoIntegracao stays 0.
            glbSQL = "SELECT *  FROM TipoIntegracao where inIntegracaoPadrao = -1"

            ' When the query fails, the mouse pointer is reset and no lookup is shown.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cursor_Leitura, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                slTipoIntegracao = glbSnapShot("CdTipoIntegracao").Value
            End If
            glbSnapShot.Close()

            ' These globals configure supConsultaTabela: an empty database name with the company
            ' ODBC connect string, the window title, column widths of 7 and 47, the source table,
            ' bracketed field and header lists, and cdVerba as the value returned in
            ' glbItemSelect.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Verba Contábil"

            glbTamanhoColunas = "7 47"

            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba][dsVerba]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"

            ' Lists each verba present in the Variavel table of the default type; for example,
            ' type 3 gives a subquery on Variavel3. GROUP BY collapses duplicate code and
            ' description pairs, and rows are sorted by description.
            glbSQL = "SELECT cdVerba, dsVerba FROM Verba "
            glbSQL = glbSQL + " where cdVerba in(Select cdVerba from Variavel" & slTipoIntegracao & ")"
            glbSQL = glbSQL + " group by cdVerba, dsVerba order by DsVerba"

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was chosen, and the field is left as it was.
            If Not glbItemSelect = String.Empty Then
                mskcdVerba.Text = glbItemSelect
                ' Resetting the selection keeps a later lookup from reusing it; the TAB keystroke
                ' then moves focus off the field.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Entering this field enables Grava even before anything is typed.
    ''' </summary>
    Public Sub mskcdVerbaProvFer_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)


        Try

            sbbButtonBar.Buttons("Grava").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves in three stages: validation without error trapping, where each failure shows a
    ''' message, refocuses the field and returns; then an authorised transaction that inserts or
    ''' updates the row; then logging and commit.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim mstrOperacao As String = ""

        ' glbParametro takes the default integration type for the VerificaVerba calls below; if no
        ' row is flagged, it keeps whatever value it already held.
        glbSQL = "SELECT *  FROM TipoIntegracao where inIntegracaoPadrao = -1"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cursor_Leitura, glbPlataforma) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            glbParametro = CStr(glbSnapShot("CdTipoIntegracao").Value)
        End If
        glbSnapShot.Close()

        ' The verba checks run only when at least one of the eight non-Suple codes is above zero;
        ' when all eight are zero or empty, the four Suple codes are saved without being checked.
        If Val(mskcdVerbaProvFer.Text) > 0 Or _
           Val(mskcdVerbaProvFerEncargos.Text) > 0 Or _
           Val(mskcdVerbaProv13s.Text) > 0 Or _
           Val(mskcdVerbaProv13sEncargos.Text) > 0 Or _
           Val(mskcdVerbaReverFer.Text) > 0 Or _
           Val(mskcdVerbaReverFerEncargos.Text) > 0 Or _
           Val(mskcdVerbaRever13s.Text) > 0 Or _
           Val(mskcdVerbaRever13sEncargos.Text) > 0 Then

            ' Codes are checked in a fixed order and the first failure stops the save.
            ' VerificaVerba returns an empty string for an accepted or empty code, and its message
            ' is held in glbSQL here.
            glbSQL = VerificaVerba(glbParametro, mskcdVerbaProvFer.Text)
            If Not glbSQL = "" Then
                SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskcdVerbaProvFer)
                Exit Sub
            End If

            glbSQL = VerificaVerba(glbParametro, mskcdVerbaProvFerEncargos.Text)
            If Not glbSQL = "" Then
                SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskcdVerbaProvFerEncargos)
                Exit Sub
            End If

            glbSQL = VerificaVerba(glbParametro, mskcdVerbaProv13s.Text)
            If Not glbSQL = "" Then
                SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskcdVerbaProv13s)
                Exit Sub
            End If


            glbSQL = VerificaVerba(glbParametro, mskcdVerbaProv13sEncargos.Text)
            If Not glbSQL = "" Then
                SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskcdVerbaProv13sEncargos)
                Exit Sub
            End If


            glbSQL = VerificaVerba(glbParametro, mskcdVerbaReverFer.Text)
            If Not glbSQL = "" Then
                SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskcdVerbaReverFer)
                Exit Sub
            End If


            glbSQL = VerificaVerba(glbParametro, mskcdVerbaReverFerEncargos.Text)
            If Not glbSQL = "" Then
                SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskcdVerbaReverFerEncargos)
                Exit Sub
            End If


            glbSQL = VerificaVerba(glbParametro, mskcdVerbaRever13s.Text)
            If Not glbSQL = "" Then
                SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskcdVerbaRever13s)
                Exit Sub
            End If


            glbSQL = VerificaVerba(glbParametro, mskcdVerbaRever13sEncargos.Text)
            If Not glbSQL = "" Then
                SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskcdVerbaRever13sEncargos)
                Exit Sub
            End If


            ' The Suple codes are checked last, only after the eight others pass.
            glbSQL = VerificaVerba(glbParametro, mskcdVerbaProvFerSuple.Text)
            If Not glbSQL = "" Then
                SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskcdVerbaProvFerSuple)
                Exit Sub
            End If


            glbSQL = VerificaVerba(glbParametro, mskcdVerbaProv13sSuple.Text)
            If Not glbSQL = "" Then
                SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskcdVerbaProv13sSuple)
                Exit Sub
            End If


            glbSQL = VerificaVerba(glbParametro, mskcdVerbaReverFerSuple.Text)
            If Not glbSQL = "" Then
                SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskcdVerbaReverFerSuple)
                Exit Sub
            End If


            glbSQL = VerificaVerba(glbParametro, mskcdVerbaRever13sSuple.Text)
            If Not glbSQL = "" Then
                SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskcdVerbaRever13sSuple)
                Exit Sub
            End If



        End If


        ' The start month is required. For example, 03/2024 becomes 01/03/2024 and passes, while
        ' an empty or partly filled mask fails IsDate6.
        If Not IsDate6("01/" & mskDtInicioProv.FormattedText) Then
            SUTL.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
            SUTL.supVoltaCampo(mskDtInicioProv)
            Exit Sub
        Else
            ' Characters 4 to 7 of mm/yyyy are the year; for example, 03/1700 yields 1700 and is
            ' refused. mskDtInicioProv_Leave applies the same bound.
            If CDbl(Mid(mskDtInicioProv.FormattedText, 4, 4)) < 1753 Then
                SUTL.supSMsgBox("Data do Início da Integração Contábil da Provisão inválida.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SUTL.supVoltaCampo(mskDtInicioProv)
                Exit Sub
            End If
        End If

        ' From here on, errors jump to ErrorHandler instead of throwing. This covers the
        ' authorisation check, the transaction and the writes.
        On Error GoTo ErrorHandler

        ' --- Verifica Segurança
        If Not SUTL.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' --- Inicia a transação
        supBeginTrans()

        ' An empty result selects an insert and any existing row selects an update.
        glbSQL = "select * from InstalacaoProvisao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cursor_Leitura, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF Then

            ' The column order in this INSERT must match the value order below; the checkbox
            ' column sits between the Encargos and Suple codes in both lists.
            glbSQL = "Insert into InstalacaoProvisao ("
            glbSQL = glbSQL & " cdVerbaProvFer,"
            glbSQL = glbSQL & " cdVerbaProvFerEncargos,"
            glbSQL = glbSQL & " cdVerbaProv13s,"
            glbSQL = glbSQL & " cdVerbaProv13sEncargos,"
            glbSQL = glbSQL & " cdVerbaReverFer,"
            glbSQL = glbSQL & " cdVerbaReverFerEncargos,"
            glbSQL = glbSQL & " cdVerbaRever13s,"
            glbSQL = glbSQL & " cdVerbaRever13sEncargos,"
            glbSQL = glbSQL & " IdNaoConsMesFerias,"
            glbSQL = glbSQL & " cdVerbaProvFerSuple,"
            glbSQL = glbSQL & " cdVerbaProv13sSuple,"
            glbSQL = glbSQL & " cdVerbaReverFerSuple,"
            glbSQL = glbSQL & " cdVerbaRever13sSuple,"
            glbSQL = glbSQL & " dtInicioProvisao) values ("

            ' Val turns each mask into a number, so an empty field is written as 0; for example,
            ' "105" writes 105.
            glbSQL = glbSQL & Val(mskcdVerbaProvFer.Text) & ","
            glbSQL = glbSQL & Val(mskcdVerbaProvFerEncargos.Text) & ","
            glbSQL = glbSQL & Val(mskcdVerbaProv13s.Text) & ","
            glbSQL = glbSQL & Val(mskcdVerbaProv13sEncargos.Text) & ","
            glbSQL = glbSQL & Val(mskcdVerbaReverFer.Text) & ","
            glbSQL = glbSQL & Val(mskcdVerbaReverFerEncargos.Text) & ","
            glbSQL = glbSQL & Val(mskcdVerbaRever13s.Text) & ","
            glbSQL = glbSQL & Val(mskcdVerbaRever13sEncargos.Text) & ","

            glbSQL = glbSQL & chkNaoConsideraMesFerias.Value & ","

            glbSQL = glbSQL & Val(mskcdVerbaProvFerSuple.Text) & ","
            glbSQL = glbSQL & Val(mskcdVerbaProv13sSuple.Text) & ","
            glbSQL = glbSQL & Val(mskcdVerbaReverFerSuple.Text) & ","
            glbSQL = glbSQL & Val(mskcdVerbaRever13sSuple.Text) & ","


            If IsDate6("01/" & mskDtInicioProv.FormattedText) Then
                ' The date is sent as a #mm/dd/yyyy# literal for the first of the chosen month;
                ' for example, 03/2024 is written as #03/01/2024#.
                glbSQL = glbSQL & "#" & Format6("01/" & mskDtInicioProv.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
            Else
                glbSQL = glbSQL & "null)"
            End If


            ' The operation tag prefixes the log entry written after the statement runs.
            mstrOperacao = "INC "

        Else

            ' The UPDATE has no WHERE clause, so every row of the table takes the form's values.
            glbSQL = "update InstalacaoProvisao set "
            glbSQL = glbSQL & "cdVerbaProvFer =" & Val(mskcdVerbaProvFer.Text) & ","
            glbSQL = glbSQL & "cdVerbaProvFerEncargos =" & Val(mskcdVerbaProvFerEncargos.Text) & ","
            glbSQL = glbSQL & "cdVerbaProv13s =" & Val(mskcdVerbaProv13s.Text) & ","
            glbSQL = glbSQL & "cdVerbaProv13sEncargos =" & Val(mskcdVerbaProv13sEncargos.Text) & ","
            glbSQL = glbSQL & "cdVerbaReverFer =" & Val(mskcdVerbaReverFer.Text) & ","
            glbSQL = glbSQL & "cdVerbaReverFerEncargos = " & Val(mskcdVerbaReverFerEncargos.Text) & ","
            glbSQL = glbSQL & "cdVerbaRever13s =" & Val(mskcdVerbaRever13s.Text) & ","
            glbSQL = glbSQL & "cdVerbaRever13sEncargos =" & Val(mskcdVerbaRever13sEncargos.Text) & ","

            glbSQL = glbSQL & "cdVerbaProvFerSuple =" & Val(mskcdVerbaProvFerSuple.Text) & ","
            glbSQL = glbSQL & "cdVerbaProv13sSuple =" & Val(mskcdVerbaProv13sSuple.Text) & ","
            glbSQL = glbSQL & "cdVerbaReverFerSuple =" & Val(mskcdVerbaReverFerSuple.Text) & ","
            glbSQL = glbSQL & "cdVerbaRever13sSuple =" & Val(mskcdVerbaRever13sSuple.Text) & ","

            glbSQL = glbSQL & "IdNaoConsMesFerias =" & chkNaoConsideraMesFerias.Value & ","

            If IsDate6("01/" & mskDtInicioProv.FormattedText) Then
                glbSQL = glbSQL & "dtInicioProvisao = #" & Format6("01/" & mskDtInicioProv.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & "dtInicioProvisao = null"
            End If

            mstrOperacao = "ALT "

        End If

        ' The probe recordset is closed before glbSnapShot is reused to run the insert or update.
        glbSnapShot.Close()

        ' The INSERT or UPDATE runs through supCreateRecordset in read-write mode; a False result
        ' ends the sub at once.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cursor_Leitura_Gravacao, glbPlataforma) Then
            Exit Sub
        End If


        ' modComum.glbParametro receives the eight non-Suple codes, each followed by a semicolon,
        ' for the log text. For example, ProvFer 105 and ProvFerEncargos 106 with the rest empty
        ' give "105;106;;;;;;;".
        modComum.glbParametro = mskcdVerbaProvFer.Text & ";" & _
                                mskcdVerbaProvFerEncargos.Text & ";" & _
                                mskcdVerbaProv13s.Text & ";" & _
                                mskcdVerbaProv13sEncargos.Text & ";" & _
                                mskcdVerbaReverFer.Text & ";" & _
                                mskcdVerbaReverFerEncargos.Text & ";" & _
                                mskcdVerbaRever13s.Text & ";" & _
                                mskcdVerbaRever13sEncargos.Text & ";"
        ' The log is written against the button bar's menu before the commit.
        SUTL.supLogAtualizacao(sbbButtonBar.Menu, mstrOperacao & " INSTALAÇÃO PROVISÃO " & glbParametro)

        ' --- Fecha a transação
        supCommitTrans()

        ' --- Restaura o mouse para o formato default
        Screen6.MousePointer = 0

        ' Grava stays disabled until another edit that passes validation enables it again.
        sbbButtonBar.Buttons("Grava").Enabled = False

        Exit Sub

' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 falls
' through to clear the form and close file number 1, and any other value leaves the sub.
ErrorHandler:
        ' --- Restaura o mouse para o formato default
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(Me.Form)
        FileClose6(1)

    End Sub
    ''' <summary>
    ''' Clears the twelve verba masks and the start month; the checkbox keeps its value.
    ''' </summary>
    Private Sub LimpaCampos()


        mskcdVerbaProvFer.Clear()
        mskcdVerbaProvFerEncargos.Clear()
        mskcdVerbaProv13s.Clear()
        mskcdVerbaProv13sEncargos.Clear()
        mskcdVerbaReverFer.Clear()
        mskcdVerbaReverFerEncargos.Clear()
        mskcdVerbaRever13s.Clear()
        mskcdVerbaRever13sEncargos.Clear()
        mskcdVerbaProvFerSuple.Clear()
        mskcdVerbaProv13sSuple.Clear()
        mskcdVerbaReverFerSuple.Clear()
        mskcdVerbaRever13sSuple.Clear()
        mskDtInicioProv.Clear()



    End Sub
    ''' <summary>
    ''' Resets the form to the stored configuration: clears the fields, disables Grava, reloads the
    ''' row as Form_Load does, then puts focus on the first verba field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()


        Try


            LimpaCampos()


            sbbButtonBar.Buttons("Grava").Enabled = False

            glbSQL = "select * from InstalacaoProvisao"

            ' The row is read into snpWork; if the table is empty, the fields stay cleared.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cursor_Leitura, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            If Not snpWork.EOF Then

                ' Only codes above zero are shown, so a stored 0 leaves the field empty. Each code
                ' that is shown gets its description from Procuraverba with "A".
                If snpWork("cdVerbaProvFer").Value > 0 Then
                    mskcdVerbaProvFer.Text = snpWork("cdVerbaProvFer").Value
                    mskcdVerbaProvFer.Description = Procuraverba(mskcdVerbaProvFer.Text, "A")
                End If
                If snpWork("cdVerbaProvFerEncargos").Value > 0 Then
                    mskcdVerbaProvFerEncargos.Text = snpWork("cdVerbaProvFerEncargos").Value
                    mskcdVerbaProvFerEncargos.Description = Procuraverba(mskcdVerbaProvFerEncargos.Text, "A")
                End If

                If snpWork("cdVerbaProv13s").Value > 0 Then
                    mskcdVerbaProv13s.Text = snpWork("cdVerbaProv13s").Value
                    mskcdVerbaProv13s.Description = Procuraverba(mskcdVerbaProv13s.Text, "A")
                End If
                If snpWork("cdVerbaProv13sEncargos").Value > 0 Then
                    mskcdVerbaProv13sEncargos.Text = snpWork("cdVerbaProv13sEncargos").Value
                    mskcdVerbaProv13sEncargos.Description = Procuraverba(mskcdVerbaProv13sEncargos.Text, "A")
                End If

                If snpWork("cdVerbaReverFer").Value > 0 Then
                    mskcdVerbaReverFer.Text = snpWork("cdVerbaReverFer").Value
                    mskcdVerbaReverFer.Description = Procuraverba(mskcdVerbaReverFer.Text, "A")
                End If
                If snpWork("cdVerbaReverFerEncargos").Value > 0 Then
                    mskcdVerbaReverFerEncargos.Text = snpWork("cdVerbaReverFerEncargos").Value
                    mskcdVerbaReverFerEncargos.Description = Procuraverba(mskcdVerbaReverFerEncargos.Text, "A")
                End If


                If snpWork("cdVerbaRever13s").Value > 0 Then
                    mskcdVerbaRever13s.Text = snpWork("cdVerbaRever13s").Value
                    mskcdVerbaRever13s.Description = Procuraverba(mskcdVerbaRever13s.Text, "A")
                End If
                If snpWork("cdVerbaRever13sEncargos").Value > 0 Then
                    mskcdVerbaRever13sEncargos.Text = snpWork("cdVerbaRever13sEncargos").Value
                    mskcdVerbaRever13sEncargos.Description = Procuraverba(mskcdVerbaRever13sEncargos.Text, "A")
                End If

                If snpWork("cdVerbaProvFerSuple").Value > 0 Then
                    mskcdVerbaProvFerSuple.Text = snpWork("cdVerbaProvFerSuple").Value
                    mskcdVerbaProvFerSuple.Description = Procuraverba(mskcdVerbaProvFerSuple.Text, "A")
                End If
                If snpWork("cdVerbaProv13sSuple").Value > 0 Then
                    mskcdVerbaProv13sSuple.Text = snpWork("cdVerbaProv13sSuple").Value
                    mskcdVerbaProv13sSuple.Description = Procuraverba(mskcdVerbaProv13sSuple.Text, "A")
                End If
                If snpWork("cdVerbaReverFerSuple").Value > 0 Then
                    mskcdVerbaReverFerSuple.Text = snpWork("cdVerbaReverFerSuple").Value
                    mskcdVerbaReverFerSuple.Description = Procuraverba(mskcdVerbaReverFerSuple.Text, "A")
                End If
                If snpWork("cdVerbaRever13sSuple").Value > 0 Then
                    mskcdVerbaRever13sSuple.Text = snpWork("cdVerbaRever13sSuple").Value
                    mskcdVerbaRever13sSuple.Description = Procuraverba(mskcdVerbaRever13sSuple.Text, "A")
                End If


                ' A stored date is shown as mm/yyyy, so the first of March 2024 shows 03/2024; a
                ' value that is not a date leaves the field empty.
                mskDtInicioProv.Text = If(IsDate6(snpWork("dtInicioProvisao").Value), Format6(snpWork("dtInicioProvisao").Value, "mm/yyyy", 0, 0), "")

                chkNaoConsideraMesFerias.Value = snpWork("IdNaoConsMesFerias").Value


            End If

            supTornaLabelTransparente(Me.Form)

            ' Focus goes to the first verba field whether or not a row was found.
            supVoltaCampo(mskcdVerbaProvFer)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Issues a CREATE TABLE for InstalacaoProvisao on each form load; the Boolean result of
    ''' supCreateRecordset is not acted on, so the load goes on either way.
    ''' </summary>
    Private Sub CriaTabelas()

        glbSQL = " CREATE TABLE [InstalacaoProvisao] ("
        glbSQL = glbSQL & " [cdVerbaProvFer] smallint null,"
        glbSQL = glbSQL & " [cdVerbaProvFerEncargos] smallint null,"
        glbSQL = glbSQL & " [cdVerbaProv13s] smallint null,"
        glbSQL = glbSQL & " [cdVerbaProv13sEncargos] smallint null,"
        glbSQL = glbSQL & " [cdVerbaReverFer] smallint null,"
        glbSQL = glbSQL & " [cdVerbaReverFerEncargos] smallint null,"
        glbSQL = glbSQL & " [cdVerbaRever13s] smallint null,"
        glbSQL = glbSQL & " [cdVerbaRever13sEncargos] smallint null,"
        glbSQL = glbSQL & " [dtInicioProvisao] datetime null),"
        glbSQL = glbSQL & " [cdVerbaProvFerSuple] smallint null,"
        glbSQL = glbSQL & " [cdVerbaProv13sSuple] smallint null,"
        glbSQL = glbSQL & " [cdVerbaReverFerSuple] smallint null,"
        glbSQL = glbSQL & " [cdVerbaRever13sSuple] smallint null,"


        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cursor_Leitura_Gravacao, glbPlataforma) Then
        Else

        End If

    End Sub
    ''' <summary>
    ''' Prepares the form, issues the table creation, then fills the fields from the stored row with
    ''' the same rules as sbbButtonBar_Limpa; the hourglass pointer set here is reset on the
    ''' query-failure path and at the end.
    ''' </summary>
    Public Sub Form_Load()

        ' --- Fornece o formato default aos campos
        Try

            ajustaPropriedadesPadrao(Me.Form)

            supTornaLabelTransparente(Me.Form)

            Screen6.MousePointer = 11

            ' Runs before the select below so that, when the CREATE succeeds, the table exists for
            ' it.
            CriaTabelas()

            glbSQL = "select * from InstalacaoProvisao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cursor_Leitura, glbPlataforma, snpWork) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If
            If Not snpWork.EOF Then

                If snpWork("cdVerbaProvFer").Value > 0 Then
                    mskcdVerbaProvFer.Text = snpWork("cdVerbaProvFer").Value
                    mskcdVerbaProvFer.Description = Procuraverba(mskcdVerbaProvFer.Text, "A")
                End If
                If snpWork("cdVerbaProvFerEncargos").Value > 0 Then
                    mskcdVerbaProvFerEncargos.Text = snpWork("cdVerbaProvFerEncargos").Value
                    mskcdVerbaProvFerEncargos.Description = Procuraverba(mskcdVerbaProvFerEncargos.Text, "A")
                End If

                If snpWork("cdVerbaProv13s").Value > 0 Then
                    mskcdVerbaProv13s.Text = snpWork("cdVerbaProv13s").Value
                    mskcdVerbaProv13s.Description = Procuraverba(mskcdVerbaProv13s.Text, "A")
                End If
                If snpWork("cdVerbaProv13sEncargos").Value > 0 Then
                    mskcdVerbaProv13sEncargos.Text = snpWork("cdVerbaProv13sEncargos").Value
                    mskcdVerbaProv13sEncargos.Description = Procuraverba(mskcdVerbaProv13sEncargos.Text, "A")
                End If

                If snpWork("cdVerbaReverFer").Value > 0 Then
                    mskcdVerbaReverFer.Text = snpWork("cdVerbaReverFer").Value
                    mskcdVerbaReverFer.Description = Procuraverba(mskcdVerbaReverFer.Text, "A")
                End If
                If snpWork("cdVerbaReverFerEncargos").Value > 0 Then
                    mskcdVerbaReverFerEncargos.Text = snpWork("cdVerbaReverFerEncargos").Value
                    mskcdVerbaReverFerEncargos.Description = Procuraverba(mskcdVerbaReverFerEncargos.Text, "A")
                End If

                If snpWork("cdVerbaRever13s").Value > 0 Then
                    mskcdVerbaRever13s.Text = snpWork("cdVerbaRever13s").Value
                    mskcdVerbaRever13s.Description = Procuraverba(mskcdVerbaRever13s.Text, "A")
                End If
                If snpWork("cdVerbaRever13sEncargos").Value > 0 Then
                    mskcdVerbaRever13sEncargos.Text = snpWork("cdVerbaRever13sEncargos").Value
                    mskcdVerbaRever13sEncargos.Description = Procuraverba(mskcdVerbaRever13sEncargos.Text, "A")
                End If

                If snpWork("cdVerbaProvFerSuple").Value > 0 Then
                    mskcdVerbaProvFerSuple.Text = snpWork("cdVerbaProvFerSuple").Value
                    mskcdVerbaProvFerSuple.Description = Procuraverba(mskcdVerbaProvFerSuple.Text, "A")
                End If
                If snpWork("cdVerbaProv13sSuple").Value > 0 Then
                    mskcdVerbaProv13sSuple.Text = snpWork("cdVerbaProv13sSuple").Value
                    mskcdVerbaProv13sSuple.Description = Procuraverba(mskcdVerbaProv13sSuple.Text, "A")
                End If
                If snpWork("cdVerbaReverFerSuple").Value > 0 Then
                    mskcdVerbaReverFerSuple.Text = snpWork("cdVerbaReverFerSuple").Value
                    mskcdVerbaReverFerSuple.Description = Procuraverba(mskcdVerbaReverFerSuple.Text, "A")
                End If
                If snpWork("cdVerbaRever13sSuple").Value > 0 Then
                    mskcdVerbaRever13sSuple.Text = snpWork("cdVerbaRever13sSuple").Value
                    mskcdVerbaRever13sSuple.Description = Procuraverba(mskcdVerbaRever13sSuple.Text, "A")
                End If


                mskDtInicioProv.Text = If(IsDate6(snpWork("dtInicioProvisao").Value), Format6(snpWork("dtInicioProvisao").Value, "mm/yyyy", 0, 0), "")

                chkNaoConsideraMesFerias.Value = snpWork("IdNaoConsMesFerias").Value

            End If
            ' snpWork is closed once the fields are filled, whether or not a row was found.
            snpWork.Close()

            Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Shared Leave handler for the verba masks, which finds its field through sender. An empty
    ''' field passes silently, and only a non-zero code accepted by VerificaVerba and known to
    ''' Procuraverba enables Grava.
    ''' </summary>
    Public Sub mskcdVerba_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim mskMask As SUControls.ISUMask


        Try

            mskMask = sender

            ' A literal "0" is refused outright, while an empty field (Val 0) passes further down
            ' with no message.
            If mskMask.Text = "0" Then
                supSMsgBox("Verba não Cadastrada", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                supVoltaCampo(mskMask)
                Exit Sub
            End If

            ' The default integration type is read again on every Leave and stored in glbParametro
            ' for VerificaVerba.
            glbSQL = "SELECT *  FROM TipoIntegracao where inIntegracaoPadrao = -1"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cursor_Leitura, glbPlataforma) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                glbParametro = CStr(glbSnapShot("CdTipoIntegracao").Value)
            End If
            glbSnapShot.Close()

            If Not Val(mskMask.Text) = 0 Then
                glbSQL = VerificaVerba(glbParametro, mskMask.Text)


                If Not glbSQL = "" Then
                    SUTL.supSMsgBox(glbSQL, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    SUTL.supVoltaCampo(mskMask)
                    Exit Sub
                End If
            End If

            ' The description is cleared first, so an empty field, which exits next, shows none.
            mskMask.Description = ""

            If Val(mskMask.Text) = 0 Then
                Exit Sub
            End If

            ' An unknown code gets an empty description, which is reported, and focus returns to
            ' the field.
            mskMask.Description = Procuraverba(mskMask.Text, "A")

            If mskMask.Description = "" Then
                supSMsgBox("Verba não Cadastrada", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                supVoltaCampo(mskMask)
                Exit Sub
            End If

            If mskMask.Text = "0" Then
                mskMask.Text = ""
            End If

            ' Grava is enabled only after a non-zero code passes both checks.
            sbbButtonBar.Buttons("Grava").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the start month on leaving the field: mask validity, a filled field, a year of at
    ''' least 1753 and ValidaData_Suplementar must all pass before Grava is enabled, and each
    ''' failing step ends the handler.
    ''' </summary>
    Public Sub mskDtInicioProv_Leave()

        Try

            If Not supValidaCampo(mskDtInicioProv) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtInicioProv) Then
                Exit Sub
            End If

            ' The year is read from characters 4 to 7 of mm/yyyy, as in sbbButtonBar_Grava.
            If CDbl(Mid(mskDtInicioProv.FormattedText, 4, 4)) < 1753 Then
                supSMsgBox("Data do Início da Integração Contábil da Provisão inválida.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtInicioProv)
                Exit Sub
            End If

            If Not ValidaData_Suplementar(mskDtInicioProv, "", True) Then
                Exit Sub
            End If

            sbbButtonBar.Buttons("Grava").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub


    ''' <summary>
    ''' Accepts PVerba when its code appears in the table named Variavel plus PTipo or in
    ''' ICEventoVerba, and returns an error message otherwise. An empty return means accepted; codes
    ''' with Val 0 or less and any failed query also return empty. For example, PTipo "3" with
    ''' PVerba "105" searches Variavel3 and ICEventoVerba for cdVerba =105, overwriting glbSQL and
    ''' glbSnapShot on the way.
    ''' </summary>
    Private Function VerificaVerba(ByVal PTipo As String, ByVal PVerba As String) As String

        Dim mstrMensagem As String = ""
        ' intEvento is a Short, so True stores -1 and the Not test below treats any non-zero value
        ' as found.
        Dim intEvento As Short


        If Val(PVerba) > 0 Then

            glbSQL = "Select * from Variavel" & PTipo
            glbSQL = glbSQL & " where cdVerba =" & Val(PVerba)


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cursor_Leitura, glbPlataforma) Then
                Screen6.MousePointer = 0
                Return mstrMensagem
            End If


            If Not glbSnapShot.EOF Then
                intEvento = True
            End If

            glbSnapShot.Close()

            ' This second lookup runs even when the first one matched; a match in either table is
            ' enough.
            glbSQL = "Select * from ICEventoVerba"
            glbSQL = glbSQL & " where cdVerba =" & Val(PVerba)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cursor_Leitura, glbPlataforma) Then
                Screen6.MousePointer = 0
                Return mstrMensagem
            End If


            If Not glbSnapShot.EOF Then
                intEvento = True
            End If

            glbSnapShot.Close()


            If Not intEvento Then
                mstrMensagem = "Verba deve estar Instalada nas Contas Contábeis."
            End If


        End If

        Return mstrMensagem

    End Function
    ''' <summary>
    ''' Hands the form to SUControlador, and the handlers reach it through Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


End Class
