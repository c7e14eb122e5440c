' Drives a form that reads, creates, updates, deletes, steps through and prints rows of the
' Nacionalidade table. Each row is tied to a country code from eSocial_Pais and carries a flag
' stored as 'S' or 'N'. The lookup buttons, the four navigation buttons and the code field's Leave
' event all fill the controls. The glfInclui field records whether the next save inserts or
' updates. Calls to supCreateRecordset that pass no recordset read their rows from the shared
' glbSnapShot, which each routine closes before its next query. Saves and deletes run between
' supBeginTrans and supCommitTrans, roll back on failure, clear the form and drop cached filter
' results.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrNacionalidade
    Inherits SULibrary.SUControlador

    Public WithEvents chkTpNacionalidade As SUControls.ISUCheckBox
    Public WithEvents mskcdNacionalidade As SUControls.ISUMask
    Public WithEvents mskPaisOrigem As SUControls.ISUMask
    Public WithEvents mskCdPais As SUControls.ISUMask
    Public WithEvents txtdsNacionalidade As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents cmdNacionalAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroNacional As SUControls.ISUCommandButton
    Public WithEvents cmdProximoNacional As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoNacional As SUControls.ISUCommandButton
    ''' <summary>
    ''' Insert-or-update switch read by sbbButtonBar_Grava. Leitura sets it to True when the typed
    ''' code has no row and to False when it has one, and every navigation button sets it to False.
    ''' As a Short, True is stored as -1, so the test glfInclui = True compares against -1.
    ''' </summary>
    Dim glfInclui As Short

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    '' Nacionalidade para o CP10 eSocial
    Public Sub chkTpNacionalidade_Leave()

        On Error GoTo L0

        ' Only validates the checkbox. Whenever the country text is not null, sbbButtonBar_Grava
        ' recomputes the flag from the country code before building the SQL, overriding a manual
        ' click.
        Call supValidaCampo(chkTpNacionalidade)


        Exit Sub
L0:
        Call supTrataErro(Err, Nothing)

    End Sub


    Public Sub mskcdNacionalidade_ButtonClick()

        On Error GoTo L0

        'Comando para Colocar o Mouse em Aguarde...
        Screen6.MousePointer = vbHourglass

        ' The lookup dialog opened by supConsultaTabela is configured entirely through these
        ' shared glb globals, so all of them must be set before the call. Here glbRetorno names
        ' the single column whose value comes back in glbItemSelect.
        glbTituloConsulta = "Nacionalidade"
        glbNomeTabela = "Nacionalidade"
        glbCampo = "[cdNacionalidade] [dsNacionalidade]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdNacionalidade"
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
        glbSQL = "Select CdNacionalidade,DsNacionalidade from Nacionalidade Order by DsNacionalidade"
        'Window para Selecao.

        supConsultaTabela("", Nothing)

        ' An empty glbItemSelect means nothing was picked, so focus returns to the code field and
        ' the form is left unchanged.
        If glbItemSelect <> "" Then

            mskcdNacionalidade.Text = glbItemSelect

            ' Leitura loads the chosen row, or switches to insert mode if no row has that code,
            ' and locks the code field before focus moves to the country field.
            Leitura()

            supVoltaCampo(mskPaisOrigem)

        Else
            supVoltaCampo(mskcdNacionalidade)
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        Screen6.MousePointer = vbNormal

        Exit Sub

L0:
        Call supTrataErro(Err, Nothing)

    End Sub

    Public Sub mskPaisOrigem_ButtonClick()
        On Error GoTo L0

        'Comando para Colocar o Mouse em Aguarde...
        Screen6.MousePointer = vbHourglass

        glbTituloConsulta = "País"
        glbNomeTabela = "País"
        glbCampo = "[CD_PAIS] [DS_PAIS]"
        glbNomeColunas = "[Código] [Descrição]"
        ' Here glbRetorno lists three columns, and the lines below split glbItemSelect on "@" and
        ' read the parts by position.
        glbRetorno = "PKID CD_PAIS DS_PAIS"
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
        glbSQL = "Select PKID,CD_PAIS,DS_PAIS from eSocial_Pais Order by DS_PAIS"
        'Window para Selecao.

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then

            ' Parts are read in the order of glbRetorno: index 0 (PKID) goes into mskCdPais, index
            ' 1 (CD_PAIS) into the visible field, and index 2 (DS_PAIS) becomes its description.
            ' For a reply "7@105@X", the field shows 105 and the flag becomes 1.
            mskCdPais.Text = Split6(glbItemSelect, "@", -1, CompareMethod.Binary)(0)
            mskPaisOrigem.Text = Split6(glbItemSelect, "@", -1, CompareMethod.Binary)(1)
            mskPaisOrigem.Description = Split6(glbItemSelect, "@", -1, CompareMethod.Binary)(2)

            ' Country code "105" is the only value that sets chkTpNacionalidade; any other code
            ' clears it. The same rule is repeated in mskPaisOrigem_Leave and sbbButtonBar_Grava,
            ' so all three places must change together.
            If Not IsNull(mskPaisOrigem.Text) Then
                If mskPaisOrigem.Text = "105" Then
                    chkTpNacionalidade.Value = 1
                Else
                    chkTpNacionalidade.Value = 0
                End If
            End If
        Else
            supVoltaCampo(mskPaisOrigem)
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        ' With no nationality code yet, focus stays on the country field; otherwise it moves on to
        ' the description.
        If mskcdNacionalidade.Text = "" Then
            supVoltaCampo(mskPaisOrigem)
        Else
            supVoltaCampo(txtdsNacionalidade)
        End If

        Screen6.MousePointer = vbNormal

        Exit Sub

L0:
        Call supTrataErro(Err, Nothing)

    End Sub

    Public Sub mskPaisOrigem_Leave()
        On Error GoTo L0

        Dim dtbLocal As DAORecordset

        ' Both checks must pass before the query runs. An empty field ends the handler here, and
        ' sbbButtonBar_Grava rejects the save later.
        If Not supValidaCampo(mskPaisOrigem) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskPaisOrigem) Then
            Exit Sub
        End If

        ' The typed text goes through Val, so it is embedded as a number. Text such as "105a"
        ' becomes 105, and non-numeric text becomes 0.
        If Not supCreateRecordset("SELECT DS_PAIS,PKID FROM eSocial_Pais WHERE CD_PAIS = " & Val(mskPaisOrigem.Text), 0, glbDatabase, glbDataBaseODBC, DB_OPEN_DYNASET, glbPlataforma, dtbLocal) Then
            supRollback()
            Exit Sub
        End If

        If dtbLocal.EOF = False Then
            mskPaisOrigem.Description = dtbLocal!DS_PAIS.Value
            ' mskCdPais gets the PKID here, matching the lookup button, while the visible field
            ' keeps CD_PAIS.
            mskCdPais.Text = dtbLocal!PKID.Value
            If Not IsNull(mskPaisOrigem.Text) Then
                If mskPaisOrigem.Text = "105" Then
                    chkTpNacionalidade.Value = 1
                Else
                    chkTpNacionalidade.Value = 0
                End If
            End If
        Else
            ' An unknown code keeps the field as typed and returns focus to it.
            supSMsgBox("Código do País inválido para o eSocial.", vbExclamation)
            supVoltaCampo(mskPaisOrigem)
            Exit Sub
        End If

        Exit Sub
L0:
        Call supTrataErro(Err, Nothing)

    End Sub
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo L0

        Dim clmSQL As String

        ' Deletion needs a description on screen; a blank one only returns focus.
        If Trim(txtdsNacionalidade.Text) = "" Then
            Call supVoltaCampo(txtdsNacionalidade)
            Exit Sub
        End If

        ' procuraNacionalidadePessoa returns -1 when Pessoa rows use this code, 99 when its query
        ' fails, and 0 otherwise. Only 0 falls through to the confirmation.
        Select Case procuraNacionalidadePessoa(mskcdNacionalidade.Text)
            Case -1
                supSMsgBox("Existe Pessoa cadastrada com esta Nacionalidade!", vbExclamation)
                supVoltaCampo(txtdsNacionalidade)
                Exit Sub
            Case 99
                Exit Sub
        End Select

        ' The reference check, the user confirmation and the authorization all run before
        ' supBeginTrans. As a result, none of these early exits leaves a transaction open.
        If Not supConfirmaExclusao() Then
            Call supVoltaCampo(txtdsNacionalidade)
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        Call supBeginTrans()

        ' Val turns the code text into a number; for example, "12" gives ... where CdNacionalidade
        ' = 12.
        clmSQL = "Delete from Nacionalidade where CdNacionalidade = " & Val(mskcdNacionalidade.Text)

        If Not supCreateRecordset(clmSQL, 0, glbDatabase, glbDataBaseODBC, DB_OPEN_SNAPSHOT, glbPlataforma) Then
            Call supRollback()
            Call supLimpaForm(Me.Form)
            Exit Sub
        End If

        ' Cached filter results for nationality codes are removed inside the transaction, before
        ' the commit.
        Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 8) ' Apaga Filtros do Cod. Nacionalidade para Reconstruir a Consulta
        Call supCommitTrans()
        Call supLimpaForm(Me.Form)
        Exit Sub
L0:
        ' supVerificaErro decides the recovery. A result of 1 retries the failing statement with
        ' Resume, and 2 clears the form and resets the pointer. Any other result just ends the
        ' handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                Screen6.MousePointer = vbDefault

        End Select
    End Sub


    Public Sub sbbButtonBar_Grava()

        On Error GoTo L0

        Dim clmSQL As System.Text.StringBuilder

        ' Description and country must both be filled. The code field is not checked here;
        ' Form_Load and sbbButtonBar_Limpa prefill it.
        If Not supCampoPreenchido(txtdsNacionalidade) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskPaisOrigem) Then
            Exit Sub
        End If

        Screen6.MousePointer = vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        Call supBeginTrans()

        ' The flag is recomputed from the country code, so the stored 'S' or 'N' follows the code
        ' rule rather than the checkbox as clicked.
        If Not IsNull(mskPaisOrigem.Text) Then
            If mskPaisOrigem.Text = "105" Then
                chkTpNacionalidade.Value = 1
            Else
                chkTpNacionalidade.Value = 0
            End If
        End If

        clmSQL = New System.Text.StringBuilder

        ' Insert example: code "12", description "Alemã", country "23" and flag 0 build Insert
        ' into Nacionalidade (...) Values (12,"Alemã",23,'N'). The description passes through
        ' supDuplicaAspas and is wrapped in double quotes, while the numeric fields go through
        ' Val.
        If glfInclui = True Then
            clmSQL.Append("Insert into Nacionalidade (CdNacionalidade,DsNacionalidade,cdPaisOrigem,InNacionalidadeBrasileira) ")
            clmSQL.Append(String.Format("Values ({0},", Val(mskcdNacionalidade.Text)))
            clmSQL.Append(String.Format("""{0}"",", supDuplicaAspas(txtdsNacionalidade.Text)))
            clmSQL.Append(String.Format("{0},'", Val(mskPaisOrigem.Text)))
            If chkTpNacionalidade.Value = 1 Then
                clmSQL.Append("S")
            Else
                clmSQL.Append("N")
            End If
            clmSQL.Append("')")
        Else
            ' The update rewrites the description, country and flag of the row keyed by the code.
            ' The key itself is not changed, because Leitura and the navigation buttons lock the
            ' code field once a row is loaded.
            clmSQL.Append("Update Nacionalidade Set DsNacionalidade = ")
            clmSQL.Append(String.Format("""{0}"",", supDuplicaAspas(txtdsNacionalidade.Text)))
            clmSQL.Append(String.Format(" cdPaisOrigem ={0},", Val(mskPaisOrigem.Text)))
            clmSQL.Append("InNacionalidadeBrasileira = '")
            If chkTpNacionalidade.Value = 1 Then
                clmSQL.Append("S")
            Else
                clmSQL.Append("N")
            End If
            clmSQL.Append(String.Format("' Where CdNacionalidade = {0}", Val(mskcdNacionalidade.Text)))
        End If

        If Not supCreateRecordset(clmSQL.ToString, 0, glbDatabase, glbDataBaseODBC, DB_OPEN_SNAPSHOT, glbPlataforma) Then
            Call supRollback()
            Call supLimpaForm(Me.Form)
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        ' The log entry is written inside the transaction. IIf treats glfInclui's -1 as true,
        ' giving, for example, "INC Nacionalidade-CdNacionalidade:12".
        Call supLogAtualizacao(sbbButtonBar.Menu, IIf(glfInclui, "INC", "ALT") & " Nacionalidade-CdNacionalidade:" & mskcdNacionalidade.Text)

        Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 8) ' Apaga Filtros do Cod. Nacionalidade para Reconstruir a Consulta
        Call supCommitTrans()
        Call supLimpaForm(Me.Form)
        Screen6.MousePointer = vbNormal

        Exit Sub

L0:

        ' Same recovery codes as in sbbButtonBar_Exclui.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                Screen6.MousePointer = vbDefault

        End Select
    End Sub

    Public Sub sbbButtonBar_Imprime()

        On Error GoTo L0

        Dim dtbLocal As DAORecordset

        ' The form is cleared first, so after printing the screen holds no record.
        Call supLimpaForm(Me.Form)
        ' All rows are read into a local recordset ordered by code; glbSnapShot is not used here.
        If Not supCreateRecordset("Select * from Nacionalidade order by cdNacionalidade", 0, glbDatabase, glbDataBaseODBC, DB_OPEN_DYNASET, glbPlataforma, dtbLocal) Then
            Exit Sub
        End If

        If dtbLocal.EOF Then
            supSMsgBox("Tabela Vazia!", vbExclamation)
            Screen6.MousePointer = vbNormal
            supVoltaCampo(mskcdNacionalidade)
            Exit Sub
        End If
        Screen6.MousePointer = vbHourglass

        ' The header argument wraps the company name and the reference month (glbDtRef formatted
        ' mm/yyyy) in "<@" and "@>" markers. If the report cannot start, nothing is printed and
        ' focus returns to the code field.
        If Not supInicializaRelatorio(5, "<@" & RTrim(glbNomeEmpresa) & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
            Screen6.MousePointer = vbNormal
            supVoltaCampo(mskcdNacionalidade)
            Exit Sub
        End If

        ' Rows are printed until the end of the recordset or until glbRelatorioCancelado is set.
        ' Column 1 holds the code, column 2 a blank and column 3 the description.
        Do Until dtbLocal.EOF Or glbRelatorioCancelado

            glbColunas(1).dsTexto = dtbLocal!cdNacionalidade.Value
            glbColunas(2).dsTexto = " "
            glbColunas(3).dsTexto = dtbLocal!dsNacionalidade.Value
            Call supMontaImprimeLinhaDetalhe()
            dtbLocal.MoveNext()
        Loop

        supFinalizaRelatorio(Nothing)
        Screen6.MousePointer = vbNormal
        supVoltaCampo(mskcdNacionalidade)

        Exit Sub

L0:
        Call supTrataErro(Err, Nothing)
    End Sub

Public Sub sbbButtonBar_Limpa()

        On Error GoTo L0

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        Call Limpa_Form()

        ' After clearing, the code field is prefilled with what fugBuscaProximoCodigo returns for
        ' NACIONALIDADE.CDNACIONALIDADE, as in Form_Load.
        mskcdNacionalidade.Text = fugBuscaProximoCodigo(glbDatabase, glbDataBaseODBC, "NACIONALIDADE", "CDNACIONALIDADE", "")

        supVoltaCampo(mskcdNacionalidade)

        Exit Sub

L0:

        Call supTrataErro(Err, Nothing)

    End Sub


    Public Sub cmdNacionalAnterior_Click()
        On Error GoTo L0

        ' The button is disabled while it works and re-enabled on each normal exit below, so
        ' repeated clicks do not overlap.
        cmdNacionalAnterior.Enabled = False

        Screen6.MousePointer = vbHourglass
        ' This unordered Top 1 query only tests whether the table has any row; its result is
        ' closed before the real query.
        If Not supCreateRecordset("Select Top 1 * from Nacionalidade LEFT join eSocial_Pais on Nacionalidade.cdPaisOrigem = eSocial_Pais.CD_PAIS ", 0, glbDatabase, glbDataBaseODBC, DB_OPEN_DYNASET, glbPlataforma) Then
            cmdNacionalAnterior.Enabled = True
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela Vazia", vbExclamation)
            If mskcdNacionalidade.Enabled = True Then
                supVoltaCampo(mskcdNacionalidade)
            Else
                supVoltaCampo(mskPaisOrigem)
            End If
            cmdNacionalAnterior.Enabled = True
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        glbSnapShot.Close()

        ' Previous record: with code 12 on screen, this reads rows with CdNacionalidade < 12 in
        ' descending order, and MoveFirst takes the largest code below 12, such as 11. A blank
        ' code gives Val 0, so only codes below 0 would match.
        If Not supCreateRecordset("Select * from Nacionalidade LEFT join eSocial_Pais on Nacionalidade.cdPaisOrigem = eSocial_Pais.CD_PAIS " & _
                              "Where " & "CdNacionalidade" & " < " & Val(mskcdNacionalidade.Text) & " Order by " & "CdNacionalidade" & " Desc", 0, glbDatabase, glbDataBaseODBC, DB_OPEN_DYNASET, glbPlataforma) Then
            cmdNacionalAnterior.Enabled = True
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        ' No lower code exists, so the current record stays on screen and focus returns without a
        ' message.
        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            If mskcdNacionalidade.Enabled = True Then
                supVoltaCampo(mskcdNacionalidade)
            Else
                supVoltaCampo(txtdsNacionalidade)
            End If
            cmdNacionalAnterior.Enabled = True
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        glbSnapShot.MoveFirst()
        mskcdNacionalidade.Text = glbSnapShot!cdNacionalidade.Value
        ' mskPaisOrigem.Text is set twice; the later assignment from the joined cd_pais is the
        ' value that stays, and it is empty when the join found no country.
        mskPaisOrigem.Text = glbSnapShot!cdPaisOrigem.Value
        txtdsNacionalidade.Text = glbSnapShot!dsNacionalidade.Value
        mskCdPais.Text = If(IsNull(glbSnapShot!cdPaisOrigem.Value), "", glbSnapShot!cdPaisOrigem.Value)
        mskPaisOrigem.Text = If(IsNull(glbSnapShot!cd_pais.Value), "", glbSnapShot!cd_pais.Value)
        mskPaisOrigem.Description = If(IsNull(glbSnapShot!DS_PAIS.Value), "", glbSnapShot!DS_PAIS.Value)
        If glbSnapShot!InNacionalidadeBrasileira.Value = "S" Then
            chkTpNacionalidade.Value = 1
        Else
            chkTpNacionalidade.Value = 0
        End If

        glbSnapShot.Close()

        ' The loaded row is now in edit mode: Grava will update it, the code field is locked, and
        ' Exclui and Grava follow the form's permissions.
        glfInclui = False
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcdNacionalidade.Enabled = False
        supVoltaCampo(mskPaisOrigem)

        cmdNacionalAnterior.Enabled = True
        Screen6.MousePointer = vbNormal


        Exit Sub
L0:
        Call supTrataErro(Err, Nothing)

    End Sub
    Public Sub cmdPrimeiroNacional_Click()
        On Error GoTo L0

        cmdPrimeiroNacional.Enabled = False

        Screen6.MousePointer = vbHourglass
        ' Top 1 ordered by code gives the lowest code; the emptiness test and the load both use
        ' this same recordset.
        If Not supCreateRecordset("Select top 1 * from Nacionalidade LEFT join eSocial_Pais on Nacionalidade.cdPaisOrigem = eSocial_Pais.CD_PAIS order by CdNacionalidade", 0, glbDatabase, glbDataBaseODBC, DB_OPEN_DYNASET, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela Vazia", vbExclamation)
            If mskcdNacionalidade.Enabled = True Then
                supVoltaCampo(mskcdNacionalidade)
            Else
                supVoltaCampo(mskPaisOrigem)
            End If
            cmdPrimeiroNacional.Enabled = True
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        mskcdNacionalidade.Text = glbSnapShot!cdNacionalidade.Value
        mskPaisOrigem.Text = glbSnapShot!cdPaisOrigem.Value
        txtdsNacionalidade.Text = glbSnapShot!dsNacionalidade.Value
        mskCdPais.Text = If(IsNull(glbSnapShot!cdPaisOrigem.Value), "", glbSnapShot!cdPaisOrigem.Value)
        mskPaisOrigem.Text = If(IsNull(glbSnapShot!cd_pais.Value), "", glbSnapShot!cd_pais.Value)
        mskPaisOrigem.Description = If(IsNull(glbSnapShot!DS_PAIS.Value), "", glbSnapShot!DS_PAIS.Value)

        If glbSnapShot!InNacionalidadeBrasileira.Value = "S" Then
            chkTpNacionalidade.Value = 1
        Else
            chkTpNacionalidade.Value = 0
        End If
        glbSnapShot.Close()

        glfInclui = False
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcdNacionalidade.Enabled = False
        supVoltaCampo(mskPaisOrigem)

        cmdPrimeiroNacional.Enabled = True
        Screen6.MousePointer = vbNormal


        Exit Sub
L0:
        Call supTrataErro(Err, Nothing)


    End Sub

    Public Sub cmdProximoNacional_Click()
        On Error GoTo L0

        cmdProximoNacional.Enabled = False

        Screen6.MousePointer = vbHourglass
        ' Same emptiness probe as in cmdNacionalAnterior_Click, closed before the real query.
        If Not supCreateRecordset("Select Top 1 * from Nacionalidade LEFT join eSocial_Pais on Nacionalidade.cdPaisOrigem = eSocial_Pais.CD_PAIS ", 0, glbDatabase, glbDataBaseODBC, DB_OPEN_DYNASET, glbPlataforma) Then
            cmdProximoNacional.Enabled = True
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela Vazia", vbExclamation)
            If mskcdNacionalidade.Enabled = True Then
                supVoltaCampo(mskcdNacionalidade)
            Else
                supVoltaCampo(mskPaisOrigem)
            End If
            cmdProximoNacional.Enabled = True
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        glbSnapShot.Close()

        ' Next record: reads rows whose code is greater than the one on screen, for example above
        ' 12, and loads the Top 1 of that result.
        If Not supCreateRecordset("Select Top 1 * from Nacionalidade LEFT join eSocial_Pais on Nacionalidade.cdPaisOrigem = eSocial_Pais.CD_PAIS " & _
                              "Where " & "CdNacionalidade" & " > " & Val(mskcdNacionalidade.Text), 0, glbDatabase, glbDataBaseODBC, DB_OPEN_DYNASET, glbPlataforma) Then
            cmdProximoNacional.Enabled = True
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            If mskcdNacionalidade.Enabled = True Then
                supVoltaCampo(mskcdNacionalidade)
            Else
                supVoltaCampo(txtdsNacionalidade)
            End If
            cmdProximoNacional.Enabled = True
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        mskcdNacionalidade.Text = glbSnapShot!cdNacionalidade.Value
        mskPaisOrigem.Text = glbSnapShot!cdPaisOrigem.Value
        txtdsNacionalidade.Text = glbSnapShot!dsNacionalidade.Value
        mskCdPais.Text = If(IsNull(glbSnapShot!cdPaisOrigem.Value), "", glbSnapShot!cdPaisOrigem.Value)
        mskPaisOrigem.Text = If(IsNull(glbSnapShot!cd_pais.Value), "", glbSnapShot!cd_pais.Value)
        mskPaisOrigem.Description = If(IsNull(glbSnapShot!DS_PAIS.Value), "", glbSnapShot!DS_PAIS.Value)
        If glbSnapShot!InNacionalidadeBrasileira.Value = "S" Then
            chkTpNacionalidade.Value = 1
        Else
            chkTpNacionalidade.Value = 0
        End If
        glbSnapShot.Close()


        glfInclui = False
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcdNacionalidade.Enabled = False
        supVoltaCampo(mskPaisOrigem)

        cmdProximoNacional.Enabled = True
        Screen6.MousePointer = vbNormal


        Exit Sub
L0:
        Call supTrataErro(Err, Nothing)

    End Sub

    Public Sub cmdUltimoNacional_Click()

        On Error GoTo L0

        cmdUltimoNacional.Enabled = False

        Screen6.MousePointer = vbHourglass

        ' Top 1 in descending code order gives the highest code, read from the same recordset that
        ' was tested for emptiness.
        If Not supCreateRecordset("Select top 1 * from Nacionalidade LEFT join eSocial_Pais on Nacionalidade.cdPaisOrigem = eSocial_Pais.CD_PAIS Order by CdNacionalidade Desc", 0, glbDatabase, glbDataBaseODBC, DB_OPEN_DYNASET, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela Vazia", vbExclamation)
            If mskcdNacionalidade.Enabled = True Then
                supVoltaCampo(mskcdNacionalidade)
            Else
                supVoltaCampo(mskPaisOrigem)
            End If
            cmdUltimoNacional.Enabled = True
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        mskcdNacionalidade.Text = glbSnapShot!cdNacionalidade.Value
        mskPaisOrigem.Text = glbSnapShot!cdPaisOrigem.Value
        txtdsNacionalidade.Text = glbSnapShot!dsNacionalidade.Value
        mskCdPais.Text = If(IsNull(glbSnapShot!cdPaisOrigem.Value), "", glbSnapShot!cdPaisOrigem.Value)
        mskPaisOrigem.Text = If(IsNull(glbSnapShot!cd_pais.Value), "", glbSnapShot!cd_pais.Value)
        mskPaisOrigem.Description = If(IsNull(glbSnapShot!DS_PAIS.Value), "", glbSnapShot!DS_PAIS.Value)
        If glbSnapShot!InNacionalidadeBrasileira.Value = "S" Then
            chkTpNacionalidade.Value = 1
        Else
            chkTpNacionalidade.Value = 0
        End If

        glbSnapShot.Close()

        glfInclui = False
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcdNacionalidade.Enabled = False
        supVoltaCampo(mskPaisOrigem)

        cmdUltimoNacional.Enabled = True
        Screen6.MousePointer = vbNormal

        Exit Sub
L0:
        Call supTrataErro(Err, Nothing)

    End Sub

    Public Sub Form_Load()

        On Error GoTo L0

        ' Default form properties are applied before any control is cleared or filled.
        ajustaPropriedadesPadrao(Me.Form)

        Screen6.MousePointer = vbHourglass

        Call Limpa_Form()

        mskcdNacionalidade.Text = fugBuscaProximoCodigo(glbDatabase, glbDataBaseODBC, "NACIONALIDADE", "CDNACIONALIDADE", "")

        Screen6.MousePointer = vbNormal

        Exit Sub

L0:
        Call supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Loads the row for the code on screen. It has no error handler of its own, so errors go to
    ''' the handler of the calling routine (mskcdNacionalidade_Leave or
    ''' mskcdNacionalidade_ButtonClick).
    ''' </summary>
    Private Sub Leitura()

        ' Grava is enabled and the code is locked before the query, so both new and existing codes
        ' can then be saved.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        mskcdNacionalidade.Enabled = False

        If Not supCreateRecordset("Select * from Nacionalidade where CdNacionalidade = " & Val(mskcdNacionalidade.Text), 0, glbDatabase, glbDataBaseODBC, DB_OPEN_DYNASET, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            glfInclui = False
            txtdsNacionalidade.Text = glbSnapShot!dsNacionalidade.Value
            If glbSnapShot!InNacionalidadeBrasileira.Value = "S" Then
                chkTpNacionalidade.Value = 1
            Else
                chkTpNacionalidade.Value = 0
            End If
            ' A country code of 0 skips the second lookup and leaves the country field as it was.
            If glbSnapShot!cdPaisOrigem.Value <> 0 Then
                ' This second query replaces glbSnapShot, so the Close at the end acts on the
                ' country recordset.
                If Not supCreateRecordset("Select * from eSocial_pais where Cd_Pais = " & glbSnapShot!cdPaisOrigem.Value, 0, glbDatabase, glbDataBaseODBC, DB_OPEN_DYNASET, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    mskPaisOrigem.Text = glbSnapShot!cd_pais.Value
                    mskPaisOrigem.Description = glbSnapShot!DS_PAIS.Value
                End If
            End If
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        Else
            ' No row has this code, so the next save inserts it with whatever the user types.
            glfInclui = True
        End If
        glbSnapShot.Close()


    End Sub

    Private Sub Limpa_Form()

        On Error GoTo L0

        ' Clears the fields, resets the flag to 0, and unlocks the code field so a code can be
        ' typed again.
        mskcdNacionalidade.Text = ""
        txtdsNacionalidade.Text = ""
        mskPaisOrigem.Clear()
        chkTpNacionalidade.Value = 0

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        mskcdNacionalidade.Enabled = True

        Exit Sub
L0:
        Call supTrataErro(Err, Nothing)

    End Sub


    Public Sub mskcdNacionalidade_Leave()

        On Error GoTo L0

        ' Leaving the code field toward a navigation button or the button bar skips the lookup.
        ' Those actions then run on the current code without Leitura changing the form first.
        If Me.Form.ActiveControl6 Is cmdPrimeiroNacional Then
            Exit Sub
        End If


        If Me.Form.ActiveControl6 Is cmdNacionalAnterior Then
            Exit Sub
        End If

        If Me.Form.ActiveControl6 Is cmdProximoNacional Then
            Exit Sub
        End If

        If Me.Form.ActiveControl6 Is cmdUltimoNacional Then
            Exit Sub
        End If

        If Me.Form.ActiveControl6 Is sbbButtonBar Then
            Exit Sub
        End If

        If Not supValidaCampo(mskcdNacionalidade) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskcdNacionalidade) Then
            Exit Sub
        End If

        ' Leitura runs only for a valid, filled code.
        Leitura()

        Exit Sub

L0:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The parameter has the same name as the mskcdNacionalidade control, so inside this function
    ''' that name refers to the passed text. The query runs against glbDataBaseEmpresa, not
    ''' glbDatabase.
    ''' </summary>
    Private Function procuraNacionalidadePessoa(ByVal mskcdNacionalidade) As Short

        procuraNacionalidadePessoa = 0

        If Not supCreateRecordset("SELECT CdNacionalidade from Pessoa where CdNacionalidade = " & Val(mskcdNacionalidade), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_DYNASET, glbPlataforma) Then
            procuraNacionalidadePessoa = 99
            Exit Function
        End If

        If glbSnapShot.RecordCount > 0 Then
            ' True assigned to a Short becomes -1, which is the Case -1 in sbbButtonBar_Exclui.
            ' For example, two Pessoa rows with code 12 give -1, and none give 0.
            procuraNacionalidadePessoa = True
        End If

        glbSnapShot.Close()

    End Function

    Public Sub txtdsNacionalidade_Leave()

        On Error GoTo L0

        ' The text is replaced by Converte_Texto's result before validation, so both the check and
        ' the later save see the converted text.
        txtdsNacionalidade.Text = Converte_Texto(txtdsNacionalidade.Text)
        If Not supValidaCampo(txtdsNacionalidade) Then
            Exit Sub
        End If

        ' The result is not used; this call is the last step of the handler.
        Call supCampoPreenchido(txtdsNacionalidade)

        Exit Sub
L0:
        Call supTrataErro(Err, Nothing)

    End Sub

End Class
