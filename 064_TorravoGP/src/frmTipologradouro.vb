' Maintains the TipoLogradouro table (code, name, abbreviation) through one form. The navigation
' buttons and the code field fill the form from the table, and leregistro sets LocInIncluir to
' show whether the code already exists. Grava uses that flag to choose INSERT or UPDATE inside a
' transaction. Exclui refuses codes referenced by PosicaoLogradouro, and Imprime lists every row
' in a report. Most methods pass SQL through the shared glbSQL and read glbSnapShot after
' supCreateRecordset. After an update, Grava may regenerate eSocial data for the people who use
' the changed type.
Imports Microsoft.VisualBasic
Imports System
Imports VB = Microsoft.VisualBasic
Imports System.Diagnostics
Imports System.Windows.Forms


Imports VBRUN
Imports VBLibrary
Imports VBLibrary.CustomMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Imports SUGeneralFunctions

Imports SULibrary
Imports SULibrary.Methods.VB6

Imports GP.Dominio
Imports GP.AcessoDados
Imports GP.DAO

Imports System.Linq

Partial Friend Class frmTipologradouro
    Inherits frmBase

    ''' <summary>
    ''' Recordset used only by Imprime, which passes it to supCreateRecordset and closes it on every
    ''' path that has opened it.
    ''' </summary>
    Dim snpRelatorio As DAORecordset
    ''' <summary>
    ''' Insert/update flag read by Grava, where any nonzero value means INSERT. leregistro sets it
    ''' to -1 when the typed code is not in the table and to 0 when it is. The navigation handlers
    ''' set it to False, so a row they load is always updated.
    ''' </summary>
    Dim LocInIncluir As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Disables Grava while the form is closing; any error is handed to supTrataErro.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            sbbButtonBar.set_ButtonEnabled("Grava", False)
        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup over TipoLogradouro and copies the chosen code into the code field.
    ''' </summary>
    Private Sub mskcdTipoLogradouro_ButtonClick() Handles mskcdTipoLogradouro.ButtonClick
        Try

            Screen6.MousePointer = vbHourglass

            ' supConsultaTabela is called with no table arguments, so the lookup takes its
            ' connection, title, table, columns, return field and SQL from these globals, which
            ' are all assigned first.
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            glbTituloConsulta = "Tipo de Logradouro"
            glbNomeTabela = "TipoLogradouro"
            ' The bracketed lists are paired by position: CdTipoLogradouro is shown under "Código"
            ' and nmTipoLogradouro under "Descrição".
            glbCampo = "[CdTipoLogradouro] [nmTipoLogradouro]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdTipoLogradouro"
            glbSQL = "Select * from TipoLogradouro order by nmTipoLogradouro"

            Call supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means nothing was picked, so focus goes back to the code
            ' field and the pointer is reset before leaving.
            If glbItemSelect <> "" Then
                mskcdTipoLogradouro.Text = glbItemSelect
            Else
                Call supVoltaCampo(mskcdTipoLogradouro)
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' With a code in place, focus moves on to the name field; leaving the code field then
            ' triggers its Leave handler, which reads the record.
            If mskcdTipoLogradouro.Text = "" Then
                Call supVoltaCampo(mskcdTipoLogradouro)
            Else
                Call supVoltaCampo(txtnmTpLogradouro)
            End If

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the loaded type unless another table still refers to it.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        If Not supPermiteExclusao(Me, False, True) Then Exit Sub
        ' A blank name means no record is loaded, so no deletion is tried and focus goes to the
        ' name field.
        If Trim(txtnmTpLogradouro.Text) = "" Then
            Call supVoltaCampo(txtnmTpLogradouro)
        Else

            ' The reference check runs against the company database (glbDataBaseEmpresa), while
            ' the delete below runs against glbDatabase. Val turns non-numeric text into 0, so the
            ' check query is still valid.
            glbSQL = "SELECT CdTipoLogradouro from PosicaoLogradouro where CdTipoLogradouro = " & CInt(Val(mskcdTipoLogradouro.Text))
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpen, glbPlataforma) Then Exit Sub

            ' Any PosicaoLogradouro row with this code blocks the delete; the snapshot is closed
            ' on both branches before going on.
            If Not glbSnapShot.EOF Then
                supSMsgBox("Existe posição de logradouro vinculada a este tipo de logradouro.", vbExclamation)
                supVoltaCampo(txtnmTpLogradouro)
                glbSnapShot.Close()
            Else
                glbSnapShot.Close()

                If Not supConfirmaExclusao Then Exit Sub

                ' From here on, runtime errors jump to Trata_Erro_Exclusao. That includes failures
                ' inside the transaction, which are then not rolled back here.
                On Error GoTo Trata_Erro_Exclusao

                ' Authorization is checked before the transaction opens, so a refusal leaves no
                ' transaction pending.
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

                supBeginTrans()

                glbSQL = "DELETE * FROM TipoLogradouro WHERE CdTipoLogradouro = " & CInt(mskcdTipoLogradouro.Text)
                If supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecuteDirect, glbPlataforma) Then

                    ' The log entry, the DeletaFiltroResultadoCod calls for 9 and 25 and the
                    ' commit all happen only after a successful DELETE. Grava uses the same
                    ' sequence.
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC TIPOLOGRADOURO-cdTipoLogradouro" & ":" & mskcdTipoLogradouro.Text)

                    DeletaFiltroResultadoCod(0, 0, 9)
                    DeletaFiltroResultadoCod(0, 0, 25)

                    supCommitTrans()

                Else
                    ' A failed DELETE is rolled back and nothing is logged.
                    supRollback()
                End If
            End If

            ' The form is cleared after either outcome, including when the reference check blocked
            ' the delete.
            supLimpaForm(Me)
            Exit Sub

' supVerificaErro decides what happens next. 1 retries the failing statement with Resume, 2 falls
' through to clear the form and reset the pointer, and any other value leaves the form as it is.
Trata_Erro_Exclusao:

            Select Case supVerificaErro(Information.Err)
                Case 1
                    Resume

                Case 2

                Case Else
                    Exit Sub
            End Select

            supLimpaForm(Me)

            Screen6.MousePointer = vbDefault

        End If

    End Sub

    ''' <summary>
    ''' Saves the form as a new or changed TipoLogradouro row.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' Permission and both text fields are checked first; the code field is not checked here
        ' because its Leave handler already requires it.
        If Not supPermiteGravacao(Me, False, True) Then Exit Sub
        If Not supCampoPreenchido(txtnmTpLogradouro) Then Exit Sub
        If Not supCampoPreenchido(txtnaTpLogradouro) Then Exit Sub

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        On Error GoTo trata_erro

        ' The abbreviation must exist as DS_SIGLA in eSocial_TIPO_LOGRADOURO. This is checked
        ' before the transaction starts, so a rejection opens nothing.
        If Not validaLogradouroAbrev(txtnaTpLogradouro.Text) Then

            supSMsgBox("Descrição Abreviada não cadastrada.", vbExclamation)
            supVoltaCampo(txtnaTpLogradouro)

            Exit Sub
        Else

            supBeginTrans()
            Dim vInclusao As Boolean
            ' LocInIncluir comes from the last leregistro or navigation call. For example, typing
            ' code 7 when 7 is absent leaves -1 here and produces an INSERT.
            If LocInIncluir Then

                'inclui um novo reg. no arquivo de Tipos de Logradouro
                vInclusao = True
                glbSQL = "INSERT INTO TipoLogradouro (CdTipoLogradouro, NmTipoLogradouro, NaTipoLogradouro) VALUES ("
                glbSQL = glbSQL & CInt(mskcdTipoLogradouro.Text) & ", "
                ' Text values go through supDuplicaAspas and are then enclosed in double-quote
                ' characters (Chr(34)); the code is converted with CInt and embedded as a number.
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtnmTpLogradouro.Text) & Chr(34) & ","
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtnaTpLogradouro.Text) & Chr(34) & ")"
            Else
                'atualiza reg. no arquivo de Tipos de Logradouro
                vInclusao = False
                glbSQL = "UPDATE TipoLogradouro SET "
                glbSQL = glbSQL & "NmTipoLogradouro = " & Chr(34) & supDuplicaAspas(txtnmTpLogradouro.Text) & Chr(34) & ","
                glbSQL = glbSQL & "NaTipoLogradouro = " & Chr(34) & supDuplicaAspas(txtnaTpLogradouro.Text) & Chr(34)
                ' The WHERE clause keys on the code field, which the navigation handlers and the
                ' code Leave handler lock after loading. For code 12 the statement ends with
                ' "WHERE CdTipoLogradouro = 12".
                glbSQL = glbSQL & " WHERE CdTipoLogradouro = " & CInt(mskcdTipoLogradouro.Text)
            End If

            If supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecuteDirect, glbPlataforma) Then

                ' The log text begins with INC for an insert and ALT for an update, followed by
                ' the table, key name and code.
                supLogAtualizacao(sbbButtonBar.Menu, If(vInclusao, "INC", "ALT") & " TIPOLOGRADOURO-cdTipoLogradouro" & ":" & mskcdTipoLogradouro.Text)

                DeletaFiltroResultadoCod(0, 0, 9)
                DeletaFiltroResultadoCod(0, 0, 25)

                supCommitTrans()

                ' eSocial data is regenerated only for updates, after the commit, and only if the
                ' initial load of event S2200 or S2300 is reported as sent. Or does not
                ' short-circuit, so both checks always run.
                If Not vInclusao Then

                    If (eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Or (eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2300, 0))) Then
                        EnviaeSocial(mskcdTipoLogradouro.Text)
                    End If

                End If
            Else
                ' A failed statement rolls back, and no log entry or eSocial step follows.
                supRollback()
            End If
        End If

        ' Reached after both commit and rollback. The rejected-abbreviation path exits earlier and
        ' keeps the form contents.
        supLimpaForm(Me)
        Me.Cursor = System.Windows.Forms.Cursors.Default

        Exit Sub

' Same convention as in Exclui: 1 retries with Resume, 2 clears the form and resets the pointer,
' and other values end the sub with the form untouched.
trata_erro:

        Select Case supVerificaErro(Information.Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me) : Screen6.MousePointer = vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Collects the people affected by a changed address type and passes them to the S2200 layout.
    ''' The Integer parameter receives the code field text from Grava through implicit conversion.
    ''' </summary>
    Private Sub EnviaeSocial(ByVal parCdTipoLogradouro As Integer)
        Try

            ' The progress window is created before any work and destroyed in Finally. There is no
            ' Catch, so an exception reaches the caller's handler after the window is gone.
            InstanciaProgressoCria("Aguarde...", 3, False, "Gerando informações para o eSocial...", "", "", "", False)

            Dim LayoutS2200 As New clseSocialLayoutS2200

            ' The subquery unites people whose own address points, through matching country,
            ' state, municipality and street, to a PosicaoLogradouro of this type with people who
            ' have an ENDERECOPESSOA row of this type.
            Dim vSQL = "(SELECT P.cdPessoa FROM Pessoa P, POSICAOLOGRADOURO L WHERE P.cdPais = L.cdPais AND P.cdUF = L.cdUF AND P.CdMunicipio = L.cdMunicipio ANd P.CdLogradouro = L.cdLogradouro AND L.cdTipoLogradouro = " & parCdTipoLogradouro
            vSQL = vSQL & "UNION SELECT cdPessoa FROM ENDERECOPESSOA WHERE cdTipoLogradouro = " & parCdTipoLogradouro & ")"
            LayoutS2200.ObtemFuncionarioPessoa(vSQL)

        Finally

            InstanciaProgressoDestroi()

        End Try

    End Sub

    ''' <summary>
    ''' Prints every TipoLogradouro row in code order as a report.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        On Error GoTo trata_erro

        glbSQL = "SELECT * FROM TipoLogradouro ORDER BY CdTipoLogradouro "
        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpen, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        ' An empty table shows a message and closes the recordset without starting a report.
        If snpRelatorio.EOF Then
            supSMsgBox("Tabela vazia!", vbExclamation)
            snpRelatorio.Close()
            Exit Sub
        End If

        Screen6.MousePointer = vbHourglass

        ' The header text carries the company name and the reference month formatted as mm/yyyy,
        ' each between <@ and @> markers. If initialization fails, the recordset is closed and the
        ' sub exits.
        If Not supInicializaRelatorio(4, "<@" & glbNomeEmpresa & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
            snpRelatorio.Close()
            Exit Sub
        End If

        Do While Not snpRelatorio.EOF

            ' glbRelatorioCancelado stops the loop early, but the recordset is still closed and
            ' the report finalized below.
            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' Columns 1, 3 and 5 hold code, name and abbreviation; columns 2 and 4 receive a
            ' single space and act as spacers.
            glbColunas.Item(1).dsTexto = snpRelatorio("CdTipoLogradouro").Value
            glbColunas.Item(2).dsTexto = " "

            glbColunas.Item(3).dsTexto = snpRelatorio("nmTipoLogradouro").Value
            glbColunas.Item(4).dsTexto = " "

            glbColunas.Item(5).dsTexto = snpRelatorio("NaTipoLogradouro").Value

            supMontaImprimeLinhaDetalhe()

            snpRelatorio.MoveNext()

        Loop

        snpRelatorio.Close()

        supFinalizaRelatorio(Nothing)

        Screen6.MousePointer = vbDefault

        supLimpaForm(Me)

        Exit Sub

trata_erro:
        supTrataErro(Information.Err, Nothing)

    End Sub


    ''' <summary>
    ''' Returns the form to new-entry state: both action buttons are disabled, the fields are
    ''' emptied, the next free code is proposed and focus goes to the code field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            sbbButtonBar.set_ButtonEnabled("Grava", False)
            sbbButtonBar.set_ButtonEnabled("Exclui", False)

            Call Limpa_Form()
            Call sequencia()

            supVoltaCampo(mskcdTipoLogradouro)

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Information.Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the lowest code. The button is disabled while the query runs and re-enabled on both
    ''' the empty and the loaded paths.
    ''' </summary>
    Private Sub cmdPrimeiroTpLogradouro_Click() Handles cmdPrimeiroTpLogradouro.Click

        Try

            cmdPrimeiroTpLogradouro.Enabled = False
            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT TOP 1 * FROM TipoLogradouro ORDER BY CdTipoLogradouro"

            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpen, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdTipoLogradouro)

                Screen6.MousePointer = vbDefault
                cmdPrimeiroTpLogradouro.Enabled = True
                Exit Sub
            Else

                ' The loaded values fill all three fields, and then the snapshot is closed.
                mskcdTipoLogradouro.Text = glbSnapShot("CdTipoLogradouro").Value
                txtnmTpLogradouro.Text = glbSnapShot("nmTipoLogradouro").Value
                txtnaTpLogradouro.Text = glbSnapShot("NaTipoLogradouro").Value

                glbSnapShot.Close()

                ' Exclui and Grava follow the user's permissions; Limpa is always offered so the
                ' user can leave this record.
                sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
                sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
                sbbButtonBar.set_ButtonEnabled("Limpa", True)

                ' The code field is locked so an UPDATE cannot move to another key, and
                ' LocInIncluir is cleared so Grava updates instead of inserting.
                mskcdTipoLogradouro.Enabled = False
                supVoltaCampo(txtnmTpLogradouro)

                cmdPrimeiroTpLogradouro.Enabled = True

                LocInIncluir = False

                Screen6.MousePointer = vbDefault

            End If

        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try

    End Sub

    Private Sub cmdPrimeiroTpLogradouro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiroTpLogradouro.MouseDown

    End Sub


    ''' <summary>
    ''' Loads the next higher code. Val turns a blank field into 0, so pressing it on an empty form
    ''' shows the smallest positive code.
    ''' </summary>
    Private Sub cmdProximoTpLogradouro_Click() Handles cmdProximoTpLogradouro.Click
        Try
            cmdProximoTpLogradouro.Enabled = False
            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT TOP 1 * FROM TipoLogradouro WHERE CdTipoLogradouro > " & CInt(Val(mskcdTipoLogradouro.Text)) & " ORDER BY CdTipoLogradouro "

            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpen, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' Past the last record nothing changes, and focus returns to the code field if it is
            ' still editable, otherwise to the name field.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()

                Screen6.MousePointer = vbDefault
                cmdProximoTpLogradouro.Enabled = True

                If mskcdTipoLogradouro.Enabled Then
                    Call supVoltaCampo(mskcdTipoLogradouro)
                Else
                    Call supVoltaCampo(txtnmTpLogradouro)
                End If

                Exit Sub
            Else
                mskcdTipoLogradouro.Text = glbSnapShot("CdTipoLogradouro").Value
                txtnmTpLogradouro.Text = glbSnapShot("nmTipoLogradouro").Value
                txtnaTpLogradouro.Text = glbSnapShot("NaTipoLogradouro").Value


                glbSnapShot.Close()

                sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
                sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
                sbbButtonBar.set_ButtonEnabled("Limpa", True)

                mskcdTipoLogradouro.Enabled = False
                supVoltaCampo(txtnmTpLogradouro)

                cmdProximoTpLogradouro.Enabled = True

                LocInIncluir = False

                Screen6.MousePointer = vbDefault
            End If

        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try
    End Sub

    Private Sub cmdProximoTpLogradouro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximoTpLogradouro.MouseDown

    End Sub


    ''' <summary>
    ''' Loads the next lower code. The query has no TOP; it sorts all lower codes in descending
    ''' order, and MoveFirst takes the highest of them. For example, at code 5 with codes 2, 3 and 7
    ''' present, the rows come back as 3 then 2, and 3 is shown.
    ''' </summary>
    Private Sub cmdTpLogradouroAnterior_Click() Handles cmdTpLogradouroAnterior.Click

        Try
            cmdTpLogradouroAnterior.Enabled = False
            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT * FROM TipoLogradouro WHERE CdTipoLogradouro < " & CInt(Val(mskcdTipoLogradouro.Text)) & " ORDER BY CdTipoLogradouro DESC"

            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpen, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()

                Screen6.MousePointer = vbDefault
                cmdTpLogradouroAnterior.Enabled = True

                If mskcdTipoLogradouro.Enabled Then
                    Call supVoltaCampo(mskcdTipoLogradouro)
                Else
                    Call supVoltaCampo(txtnmTpLogradouro)
                End If

                Exit Sub
            Else
                glbSnapShot.MoveFirst()

                mskcdTipoLogradouro.Text = glbSnapShot("CdTipoLogradouro").Value
                txtnmTpLogradouro.Text = glbSnapShot("nmTipoLogradouro").Value
                txtnaTpLogradouro.Text = glbSnapShot("NaTipoLogradouro").Value

                glbSnapShot.Close()

                sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
                sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
                sbbButtonBar.set_ButtonEnabled("Limpa", True)

                mskcdTipoLogradouro.Enabled = False

                supVoltaCampo(txtnmTpLogradouro)
                cmdTpLogradouroAnterior.Enabled = True

                LocInIncluir = False

                Screen6.MousePointer = vbDefault
            End If

        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try
    End Sub

    Private Sub cmdTpLogradouroAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdTpLogradouroAnterior.MouseDown

    End Sub


    ''' <summary>
    ''' Loads the highest code with TOP 1 and descending order, using the same enable, lock and flag
    ''' handling as the other navigation buttons.
    ''' </summary>
    Private Sub cmdUltimoTpLogradouro_Click() Handles cmdUltimoTpLogradouro.Click
        Try
            cmdUltimoTpLogradouro.Enabled = False
            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT TOP 1 * FROM TipoLogradouro ORDER BY CdTipoLogradouro DESC"
            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpen, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()

                supVoltaCampo(mskcdTipoLogradouro)

                Screen6.MousePointer = vbDefault
                cmdUltimoTpLogradouro.Enabled = True
                Exit Sub
            Else

                mskcdTipoLogradouro.Text = glbSnapShot("CdTipoLogradouro").Value
                txtnmTpLogradouro.Text = glbSnapShot("nmTipoLogradouro").Value
                txtnaTpLogradouro.Text = glbSnapShot("NaTipoLogradouro").Value


                glbSnapShot.Close()

                sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
                sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
                sbbButtonBar.set_ButtonEnabled("Limpa", True)

                mskcdTipoLogradouro.Enabled = False
                supVoltaCampo(txtnmTpLogradouro)

                cmdUltimoTpLogradouro.Enabled = True

                LocInIncluir = False

                Screen6.MousePointer = vbDefault
            End If

        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try
    End Sub

    Private Sub cmdUltimoTpLogradouro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimoTpLogradouro.MouseDown

    End Sub


    ''' <summary>
    ''' Applies the standard form properties, then clears the form and proposes the next free code,
    ''' just as Limpa does.
    ''' </summary>
    Private Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Me)

            Screen6.MousePointer = vbHourglass
            Call Limpa_Form()
            Call sequencia()
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)


    End Sub

    ''' <summary>
    ''' Reads the row for the typed code and sets LocInIncluir. Found means 0 (update), the stored
    ''' name and abbreviation are loaded and Exclui is enabled; not found means -1 (insert) and the
    ''' fields keep their text. Grava is enabled by permission in both cases.
    ''' </summary>
    Private Sub leregistro()
        LocInIncluir = 0
        sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
        glbSQL = "SELECT * FROM TipoLogradouro WHERE CdTipoLogradouro = " & CInt(Val(mskcdTipoLogradouro.Text))
        ' If the query cannot be opened, LocInIncluir stays 0, so a later Grava would try an
        ' UPDATE.
        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpen, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            LocInIncluir = -1
            glbSnapShot.Close()
            Exit Sub
        Else
            txtnmTpLogradouro.Text = glbSnapShot("nmTipoLogradouro").Value
            txtnaTpLogradouro.Text = glbSnapShot("NaTipoLogradouro").Value


            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
        End If
        glbSnapShot.Close()


    End Sub

    ''' <summary>
    ''' Reports whether the abbreviation exists as DS_SIGLA in eSocial_TIPO_LOGRADOURO; single
    ''' quotes in the input are doubled before it is embedded.
    ''' </summary>
    Private Function validaLogradouroAbrev(ByVal parAbrev As String) As Boolean
        ' The result starts as True, so when supCreateRecordset fails the function still returns
        ' True. Only an empty result gives False.
        validaLogradouroAbrev = True

        glbSQL = "SELECT * from eSocial_TIPO_LOGRADOURO"
        glbSQL &= " WHERE " & "DS_SIGLA = '" & Replace(parAbrev, "'", "''") & "'"
        Dim snpLocal As DAORecordset

        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpen, glbPlataforma, snpLocal) Then
            Exit Function
        End If

        If snpLocal.EOF Then
            validaLogradouroAbrev = False
        Else
            Do While Not snpLocal.EOF
                snpLocal.MoveNext()
            Loop
        End If

    End Function

    ''' <summary>
    ''' Clears the three fields and the description label, disables Grava and Exclui, and re-enables
    ''' the code field that loading a record had locked.
    ''' </summary>
    Private Sub Limpa_Form()

        Try
            mskcdTipoLogradouro.Text = ""

            txtnmTpLogradouro.Text = ""
            txtnaTpLogradouro.Text = ""


            sbbButtonBar.set_ButtonEnabled("Grava", False)
            sbbButtonBar.set_ButtonEnabled("Exclui", False)
            mskcdTipoLogradouro.Enabled = True
            lbDescricao.Caption = ""
        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' leregistro runs first on every exit from the code field, so LocInIncluir and the fields are
    ''' refreshed even when one of the exits below is taken.
    ''' </summary>
    Private Sub mskCdTipoLogradouro_Leave() Handles mskcdTipoLogradouro.Leave
        Try
            leregistro()

            ' Moving to a navigation button or the button bar keeps the code field editable,
            ' because those actions replace or clear the record anyway.
            If Me.ActiveControl6 Is cmdProximoTpLogradouro Then Exit Sub
            If Me.ActiveControl6 Is cmdTpLogradouroAnterior Then Exit Sub
            If Me.ActiveControl6 Is cmdPrimeiroTpLogradouro Then Exit Sub
            If Me.ActiveControl6 Is cmdUltimoTpLogradouro Then Exit Sub
            If Me.ActiveControl6 Is sbbButtonBar Then Exit Sub

            If Not supValidaCampo(mskcdTipoLogradouro) Then Exit Sub
            If Not supCampoPreenchido(mskcdTipoLogradouro) Then Exit Sub

            ' After a valid, filled code, the key is locked until Limpa or Limpa_Form unlocks it.
            mskcdTipoLogradouro.Enabled = False

        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the first unused code after the first contiguous run. The query finds the smallest
    ''' code whose successor is missing, and the next code is one above it. For example, codes 1, 2,
    ''' 3 and 5 give 3 and propose 4; codes 2 and 3 give 3 and propose 4, not 1.
    ''' </summary>
    Private Sub sequencia()
        glbSQL = "SELECT MIN(CdTipoLogradouro) as UltimoTipoLogradouro FROM TipoLogradouro TL1"
        glbSQL &= " WHERE NOT EXISTS (SELECT 1 FROM TipoLogradouro TL2 WHERE TL2.CdTipoLogradouro = (TL1.CdTipoLogradouro+1))"

        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpen, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' An empty table makes MIN return Null, and the proposal falls back to "1".
        If Not IsNull(glbSnapShot("UltimoTipoLogradouro").Value) Then
            mskcdTipoLogradouro.Text = CStr(glbSnapShot("UltimoTipoLogradouro").Value + 1)
        Else
            mskcdTipoLogradouro.Text = "1"
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Opens the lookup over eSocial_TIPO_LOGRADOURO sorted by description and returns two fields,
    ''' the abbreviation and its description.
    ''' </summary>
    Private Sub txtnaTpLogradouro_ButtonClick() Handles txtnaTpLogradouro.ButtonClick
        Try

            Screen6.MousePointer = vbHourglass

            glbTituloConsulta = "Tipo Lougradouro"
            glbNomeTabela = "eSocial_TIPO_LOGRADOURO"

            glbCampo = "[DS_SIGLA][DS_DESCRICAO]"
            glbNomeColunas = "[Sigla][Descrição]"

            glbRetorno = "DS_SIGLA DS_DESCRICAO"
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            glbSQL = "SELECT * FROM eSocial_TIPO_LOGRADOURO ORDER BY DS_DESCRICAO"

            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' The two consecutive supRetiraRetorno calls are assigned in the order DS_SIGLA,
                ' DS_DESCRICAO listed in glbRetorno: the first goes to the text box and the second
                ' to the label.
                txtnaTpLogradouro.Text = supRetiraRetorno()
                lbDescricao.Caption = supRetiraRetorno()
            Else
                supVoltaCampo(txtnaTpLogradouro)
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Information.Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts only letters and backspace while typing, and uppercases them. For example, 'r' (114)
    ''' becomes 'R' (82), and '1' (49) is set to 0, which drops the key.
    ''' </summary>
    Private Sub txtnaTpLogradouro_KeyPress(ByRef keyascii As Short) Handles txtnaTpLogradouro.KeyPress
        Try
            If keyascii < 65 Or keyascii > 90 Then

                If keyascii < 97 Or keyascii > 122 Then
                    If keyascii <> 8 Then
                        keyascii = 0
                    End If
                End If
            End If

            keyascii = Asc(UCase(Chr6(keyascii)))

            ' Key code 64 is rejected again after uppercasing.
            If keyascii = 64 Then
                keyascii = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try
    End Sub

    Private Sub txtnaTpLogradouro_Leave() Handles txtnaTpLogradouro.Leave
        Try


            ' KeyPress filters typed characters only, so text that reaches the field another way
            ' is checked for "@" here as well.
            If InStr(1, txtnaTpLogradouro.Text, "@") > 0 Then
                supSMsgBox("Caractere @ não Permitido!", vbExclamation)
                supVoltaCampo(txtnaTpLogradouro)
                lbDescricao.Caption = ""
                Exit Sub
            End If

            If Not supValidaCampo(txtnaTpLogradouro) Then Exit Sub
            If Not supCampoPreenchido(txtnaTpLogradouro) Then Exit Sub

            Screen6.MousePointer = vbDefault

            ' Same existence check as Grava. On failure the label is cleared and focus returns to
            ' the field; a valid entry leaves the label as it is.
            If Not validaLogradouroAbrev(txtnaTpLogradouro.Text) Then

                supSMsgBox("Descrição Abreviada não cadastrada.", vbExclamation)
                lbDescricao.Caption = ""
                supVoltaCampo(txtnaTpLogradouro)

            End If


        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A blank or zero code does nothing. Otherwise the buttons follow permissions, but Exclui
    ''' stays off while the name is empty, since no stored record is shown.
    ''' </summary>
    Private Sub txtnmTpLogradouro_Enter() Handles txtnmTpLogradouro.Enter
        Try
            If Val(mskcdTipoLogradouro.Text) = 0 Then Exit Sub

            sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
            If Trim(txtnmTpLogradouro.Text) = "" Then
                sbbButtonBar.set_ButtonEnabled("Exclui", False)
                Exit Sub
            End If

            ' Re-reads the record so that LocInIncluir and the Exclui state match the current code
            ' before editing begins.
            leregistro()

        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After the name is validated and filled, leregistro runs again so that LocInIncluir reflects
    ''' whether the code exists before Grava is used.
    ''' </summary>
    Private Sub txtnmTpLogradouro_Leave() Handles txtnmTpLogradouro.Leave
        Try
            If Not supValidaCampo(txtnmTpLogradouro) Then Exit Sub
            If Not supCampoPreenchido(txtnmTpLogradouro) Then Exit Sub

            leregistro()
        Catch ex As Exception
            Call supTrataErro(Information.Err, Nothing)
        End Try
    End Sub
End Class
