' Runs the maintenance screen for federation units, which are keyed by a country code plus a unit
' code and hold a name and an abbreviation. The user enters a country, whose Leave handler shows
' the country name and proposes the next free unit code. The unit-code Leave handler then locks
' both key fields and loads any existing record, enabling Grava, and Exclui only when a record
' exists. Grava and Exclui write inside a transaction together with an audit log entry and finally
' call supLimpaForm. Queries and lookup results pass through the shared globals glbSQL and
' glbItemSelect.
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports VisualBasic6_Support

Public Class clrUnidadeFederacao
    Inherits SUControlador

#Region " Windows Form Designer generated code "

    Public Property txtsgUF As ISUMask
    Public Property sbbButtonBar As ISUButtonBar
    Public Property mskcdUF As ISUMask
    Public Property txtnmUF As ISUMask
    Public Property mskcdPais As ISUMask
    Public Property lblnmPais As ISULabel

#End Region


    ''' <summary>
    ''' Makes Form_Paint call supLimpaForm only on the first paint, not on every repaint.
    ''' </summary>
    Private locPrimeiraVez As Boolean = True
    ''' <summary>
    ''' When nonzero, sbbButtonBar_Limpa puts this country back into the country field instead of
    ''' clearing it.
    ''' </summary>
    Dim loccdPaisPar As Int16

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Lookup 10 returns the chosen row through glbItemSelect. supRetiraRetorno takes its first
    ''' value, and glbItemSelect is reset so a later check does not reuse the old selection. The TAB
    ''' moves focus off the field, which runs mskcdPais_Leave on the new value.
    ''' </summary>
    Public Sub mskcdPais_ButtonClick()
        Try
            funConsultaTabela(10, "", False)
            If glbItemSelect <> "" Then
                mskcdPais.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Lists only the units of the current country, so the country must be filled and valid first.
    ''' supRetiraRetorno hands back the selected row's values in column order, so the first call
    ''' yields cdPais and the second cdUF, and the two assignments must stay in that order.
    ''' </summary>
    Public Sub mskcdUF_ButtonClick()

        Try
            If Not supCampoPreenchido(mskcdPais) Then
                Exit Sub
            End If

            If Not funConsistePais(mskcdPais) Then
                Exit Sub
            End If

            glbSQL = "SELECT cdPais, cdUF, nmUF, sgUF FROM UnidadeFederacao "
            glbSQL = glbSQL & " WHERE UnidadeFederacao.cdPais = " & mskcdPais.Text
            glbSQL = glbSQL + " ORDER BY UnidadeFederacao.nmUF"

            glbMensagemConsulta = "Não há Unidades da Federação cadastradas para este País!"
            funConsultaTabela(2, "", False)

            If glbItemSelect <> "" Then
                mskcdPais.Text = supRetiraRetorno()
                mskcdUF.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Public Sub sbbButtonBar_Exclui()

        On Error GoTo trata_erro
        Dim checkQRY As DAORecordset

        If Not supPermiteExclusao(Form, False, True) Then Exit Sub

        ' Deletion is refused while any Municipio row points at this country and unit. In that
        ' case the key fields are re-enabled and focus goes back to the country field so another
        ' unit can be chosen.
        glbSQL = "SELECT * FROM MUNICIPIO WHERE cdpais = " & mskcdPais.Text & " and cdUF = " & mskcdUF.Text
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, checkQRY) Then
            supRollback()
            Exit Sub
        End If

        If Not checkQRY.EOF Then
            clsMsg.Exclamacao("Não é possível excluir este registro." & vbCrLf & _
                    "Existem municípios cadastrados para esta Unidade Federativa.")
            mskcdPais.Enabled = True
            mskcdUF.Enabled = True
            lblnmPais.Enabled = True
            supVoltaCampo(mskcdPais)
            checkQRY.Close()
            Exit Sub
        Else
            checkQRY.Close()
        End If

        If supConfirmaExclusao() Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' From here on, errors jump to tratamento instead of trata_erro, so failures inside
            ' the transaction go through supVerificaErro.
            On Error GoTo tratamento
            supBeginTrans()

            ' The log entry is written inside the same transaction as the DELETE, so a rollback
            ' discards both.
            If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC UF-cdUF:" & mskcdUF.Text & "; cdPais:" & mskcdPais.Text & "; nmUF:" & clsSQL.StringToSQL(txtnmUF.Text, False) & "; sgUF:" & clsSQL.StringToSQL(txtsgUF.Text, False)) Then
                supRollback()
                Exit Sub
            End If

            glbSQL = "DELETE FROM UnidadeFederacao WHERE "
            glbSQL = glbSQL & "cdPais = " & mskcdPais.Text
            glbSQL = glbSQL & " AND cdUF = " & mskcdUF.Text

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot _
             , glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            supCommitTrans()
        Else
            Exit Sub
        End If

        supLimpaForm(Form)
        Exit Sub

' supVerificaErro decides the recovery. Result 1 retries the failing statement through Resume,
' result 2 clears the form, and any other result just leaves. Each branch exits, so execution
' never falls into trata_erro.
tratamento:
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Form)
                Exit Sub

            Case Else
                Exit Sub

        End Select

' Handles errors raised before the transaction starts by showing the translated message with box
' style 16.
trata_erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub

    Public Sub sbbButtonBar_Grava()
        On Error GoTo trata_erro

        If Not supPermiteGravacao(Form, False, True) Then Exit Sub
        If Not supCampoPreenchido(txtnmUF) Then Exit Sub
        If Not supCampoPreenchido(txtsgUF) Then Exit Sub

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Blocks a save when the same name already exists in this country under a different unit
        ' code. Single quotes are doubled for the SQL literal. Example: saving unit 3 as "Bahia"
        ' passes if only unit 3 has that name, but if unit 5 also has it, the message reports code
        ' 5.
        Using consulta = New clsQuery("", Nothing)
            consulta.Append("SELECT * FROM UnidadeFederacao WHERE nmUF = '{0}' AND cdPais = {1} AND cdUF <> {2}", txtnmUF.Text.Replace("'", "''"), mskcdPais.Text, mskcdUF.Text)
            consulta.Open("", -1)

            If (consulta.HasRecords) Then
                clsMsg.Exclamacao("Já existe a Unidade Federativa cadastrada com essa nome, código " & consulta!cdUF.AsString & ".")
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End Using

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        On Error GoTo gravacao

        supBeginTrans()

        ' Exclui is enabled only after mskcdUF_Leave has found an existing record, so its state
        ' decides between UPDATE and INSERT. String values are wrapped in double-quote characters
        ' after supDuplicaAspas processes them.
        If sbbButtonBar.Buttons("Exclui").Enabled Then
            glbSQL = "UPDATE UnidadeFederacao SET "
            glbSQL = glbSQL & "cdPais = " & mskcdPais.Text
            glbSQL = glbSQL & ", cdUF = " & mskcdUF.Text
            glbSQL = glbSQL & ", nmUF = " & Chr(34) & supDuplicaAspas(txtnmUF.Text) & Chr(34)
            glbSQL = glbSQL & ", sgUF = " & Chr(34) & supDuplicaAspas(txtsgUF.Text) & Chr(34)
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "cdPais = " & mskcdPais.Text
            glbSQL = glbSQL & " AND cdUF = " & mskcdUF.Text
        Else
            glbSQL = "INSERT INTO UnidadeFederacao ("
            glbSQL = glbSQL & "cdPais, "
            glbSQL = glbSQL & "cdUF, "
            glbSQL = glbSQL & "nmUF, "
            glbSQL = glbSQL & "sgUF) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & mskcdPais.Text
            glbSQL = glbSQL & ", " & mskcdUF.Text
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtnmUF.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtsgUF.Text) & Chr(34)
            glbSQL = glbSQL & ")"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot _
         , glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        ' The same Exclui test tags the log entry as ALT or INC. A failure here rolls back the
        ' write that was just made.
        If Not supLogAtualizacao(sbbButtonBar.Menu, (If(sbbButtonBar.Buttons("Exclui").Enabled, "ALT", "INC")) & " UF-cdUF:" & mskcdUF.Text & "; cdPais:" & mskcdPais.Text & "; nmUF:" & clsSQL.StringToSQL(txtnmUF.Text, False) & "; sgUF:" & clsSQL.StringToSQL(txtsgUF.Text, False)) Then
            supRollback()
            Exit Sub
        End If

        supCommitTrans()

        supLimpaForm(Form)
        Exit Sub

' Same recovery scheme as in sbbButtonBar_Exclui, applied to errors raised after the transaction
' has started.
gravacao:
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Form)
                Exit Sub

            Case Else
                Exit Sub

        End Select

trata_erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub

    ''' <summary>
    ''' Returns the screen to its starting state. When a preset country exists, its name is
    ''' reloaded. Grava and Exclui are disabled until a unit code is entered again, and the key
    ''' fields are unlocked.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Dim checkQRY As DAORecordset

        Try
            If (loccdPaisPar = 0) Then
                mskcdPais.Clear()
            Else
                mskcdPais.Text = loccdPaisPar
            End If

            mskcdUF.Clear()
            txtnmUF.Clear()
            txtsgUF.Clear()
            lblnmPais.Caption = ""

            If Val(mskcdPais.Text) <> 0 Then
                glbSQL = "SELECT nmPais FROM Pais WHERE Pais.cdPais = " & mskcdPais.Text

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset _
             , glbPlataforma, checkQRY) Then
                    Exit Sub
                End If

                ' An unknown preset country leaves the name label blank and gives no warning.
                If checkQRY.RecordCount = 0 Then
                    lblnmPais.Caption = ""
                Else
                    lblnmPais.Caption = CStr(checkQRY!nmPais.Value)
                End If

                checkQRY.Close()
            End If

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdPais.Enabled = True
            mskcdUF.Enabled = True
            lblnmPais.Enabled = True

            supVoltaCampo(mskcdPais)
            Exit Sub

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Public Sub Form_Load()
        Try
            ' Exceptions during initialization are shown through ExibeException instead of the
            ' translated-message box used elsewhere.
            subInicializaForm(Form)
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            If locPrimeiraVez Then
                locPrimeiraVez = False
                supLimpaForm(Form)
            End If
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the typed country. If it is not found, a warning is shown and focus returns to the
    ''' field. If it is found, the name is shown cut to 40 characters and the unit-code field is
    ''' pre-filled with the next free code.
    ''' </summary>
    Public Sub mskcdPais_Leave()

        Dim checkQRY As DAORecordset

        Try
            If Not supValidaCampo(mskcdPais) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdPais) Then
                Exit Sub
            End If

            lblnmPais.Caption = ""

            glbSQL = "SELECT nmPais FROM Pais WHERE Pais.cdPais = " & mskcdPais.Text

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset _
          , glbPlataforma, checkQRY) Then
                supVoltaCampo(mskcdPais)
            End If

            If checkQRY.RecordCount = 0 Then
                clsMsg.Exclamacao("País não cadastrado.")
                supVoltaCampo(mskcdPais)
            Else
                lblnmPais.Caption = Left(CStr(checkQRY!nmPais.Value), 40)
                mskcdUF.Text = funProximaUF(mskcdPais.Text)
            End If

            checkQRY.Close()
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Runs only when the country is valid and the unit code is filled. It then disables both key
    ''' fields so the key cannot change between loading and saving. Grava is always enabled at this
    ''' point, while Exclui is enabled and the name and abbreviation are loaded only when the record
    ''' exists.
    ''' </summary>
    Public Sub mskcdUF_Leave()

        Try
            If Not supValidaCampo(mskcdUF) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdPais) Then
                Exit Sub
            End If

            If Not funConsistePais(mskcdPais) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdUF) Then
                Exit Sub
            End If

            mskcdPais.Enabled = False
            mskcdUF.Enabled = False
            lblnmPais.Enabled = False

            Using checkQRY = New clsQuery("", Nothing)
                checkQRY.Append("SELECT * FROM UnidadeFederacao WHERE cdPais = {0} AND cdUF = {1}", mskcdPais.Text, mskcdUF.Text)
                checkQRY.Open("", -1)

                sbbButtonBar.Buttons("Grava").Enabled = True

                If checkQRY.HasRecords Then
                    sbbButtonBar.Buttons("Exclui").Enabled = True

                    txtnmUF.Text = checkQRY!nmUF.AsString
                    txtsgUF.Text = checkQRY!sgUF.AsString
                End If
            End Using
        Catch Exc As Exception
            ExibeException(Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the name field's format and then that it is filled. The result is ignored here,
    ''' because Grava checks again.
    ''' </summary>
    Public Sub txtnmUF_Leave()

        Try
            If Not supValidaCampo(txtnmUF) Then
                Exit Sub
            End If

            supCampoPreenchido(txtnmUF)
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Same checks as txtnmUF_Leave, applied to the abbreviation.
    ''' </summary>
    Public Sub txtsgUF_Leave()

        Try
            If Not supValidaCampo(txtsgUF) Then
                Exit Sub
            End If

            supCampoPreenchido(txtsgUF)
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the highest existing unit code plus one, leaving 99 out of the maximum. Example:
    ''' codes 1, 2, 5 and 99 give MAX 5, so the result is 6. A country with no units gives a NULL
    ''' maximum, so the result is 1.
    ''' </summary>
    Private Function funProximaUF(parcdPais As String) As Int16

        Using checkQRY = New clsQuery("", Nothing)
            checkQRY.Append("SELECT MAX(cdUF) AS PROXIMO FROM UnidadeFederacao Where cdPais = {0} AND CDUF <> 99", parcdPais)
            checkQRY.Open("", -1)

            If Not checkQRY!Proximo.Null Then
                funProximaUF = checkQRY!Proximo.AsShort + 1
            Else
                funProximaUF = 1
            End If

        End Using
    End Function

End Class
