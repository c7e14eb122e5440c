''' <summary>
''' Maintains rows of the Pais table through a form with a code field, name, nationality and
''' abbreviation fields, two lookup triggers, four navigation buttons and a button bar whose Grava,
''' Exclui, Imprime and Limpa clicks reach the sbbButtonBar_ handlers. A code is typed or picked
''' from a list, and Leitura then loads the matching Pais row. If no Pais row exists, Leitura checks
''' the code with clseSocialValida and may prefill the name from eSocial_Pais. The shared flag
''' glfInIncluir is set by Leitura and by the navigation handlers, and it decides whether Grava
''' builds an INSERT or an UPDATE. Deletes and saves run between supBeginTrans and supCommitTrans,
''' roll back on failure, and each successful one ends by clearing the form through
''' sbbButtonBar_Limpa.
''' </summary>
Public Class clrPais
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Mode flag: True means the current code has no Pais row, so Grava inserts. False means a row
    ''' was loaded by Leitura or a navigation button, so Grava updates. Leitura resets it to False
    ''' before every lookup.
    ''' </summary>
    Dim glfInIncluir As Boolean
    ''' <summary>
    ''' Created in Form_Load, and both Leitura and Grava call validaPaiseSocial on it, so neither
    ''' may run before the form has loaded.
    ''' </summary>
    Private glfClsValidaeSocial As clseSocialValida

    ''' <summary>
    ''' Key of the Pais row. Leitura and the navigation handlers disable it once a row is shown, and
    ''' Limpa_Form enables it again, so a loaded row's code stays fixed while its other fields are
    ''' edited.
    ''' </summary>
    Public WithEvents mskCdPais As SUControls.ISUMask

    Public WithEvents TxtNmPais As SUControls.ISUMask

    ''' <summary>
    ''' Enabled and disabled in step with mskCdPais, because picking from the eSocial list
    ''' overwrites the code.
    ''' </summary>
    Public WithEvents ocxFocuseESocial As SUControls.ISUCommandButton

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents txtDescricaoNacionalidade As SUControls.ISUMask

    Public WithEvents txtSgPais As SUControls.ISUMask

    ''' <summary>
    ''' Each navigation button disables itself while its query runs and enables itself again on both
    ''' the no-row and the row-found paths.
    ''' </summary>
    Public WithEvents cmdPaisAnterior As SUControls.ISUCommandButton

    Public WithEvents cmdPrimeiroPais As SUControls.ISUCommandButton

    Public WithEvents cmdProximoPais As SUControls.ISUCommandButton

    Public WithEvents cmdUltimoPais As SUControls.ISUCommandButton

    'SUCTRLEVT:EVT_CLICK_MASK:mskCdPais
    Public Sub mskCdPais_ButtonClick()
        Try
            ' DoEvents6 lets pending UI messages run before the lookup window opens.
            VBLibrary.VB6Methods.DoEvents6()

            ' ConsultaTabela leaves the chosen code in the global glbItemSelect. An empty value
            ' means nothing was picked, so the handler stops and passes the code field back to
            ' supVoltaCampo.
            ConsultaTabela("Países", "")

            If glbItemSelect <> "" Then
                Me.mskCdPais.Text = glbItemSelect
            Else
                supVoltaCampo(Me.mskCdPais)
                Exit Sub
            End If

            If Me.mskCdPais.Text = "" Then
                supVoltaCampo(Me.mskCdPais)
            Else
                ' Leitura has no Catch of its own, so a database error raised there is handled by
                ' the Catch below.
                Leitura()
                supVoltaCampo(Me.TxtNmPais)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    'SUCTRLEVT:EVT_CLICK_Command:ocxFocuseESocial
    Public Sub ocxFocuseESocial_Click()
        Try
            ' The eSocialPaíses list returns more than one value. Each supRetiraRetorno call takes
            ' the next one, so the first call gives the code and the second gives the name, and
            ' swapping these two lines would swap the fields.
            ConsultaTabela("eSocialPaíses", "")

            If glbItemSelect <> "" Then
                Me.mskCdPais.Text = supRetiraRetorno()
                Me.TxtNmPais.Text = supRetiraRetorno()
            Else
                ' On cancel, both the code field and this button are enabled again, since a row
                ' loaded earlier may have disabled them.
                Me.mskCdPais.Enabled = True
                Me.ocxFocuseESocial.Enabled = True
                supVoltaCampo(Me.mskCdPais)
                Exit Sub
            End If

            If Me.mskCdPais.Text = "" Then
                supVoltaCampo(Me.mskCdPais)
            Else
                ' Leitura decides whether the picked code already exists in Pais. If it does not,
                ' the name just copied from the list may be replaced by eSocial_Pais.DS_PAIS.
                Leitura()
                supVoltaCampo(Me.TxtNmPais)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    'SUCTRLEVT:EVT_LEAVE_Command:OcxFocuseESocial
    Public Sub ocxFocuseESocial_Leave()
        Try

            ' Only the two field checks run here. Unlike mskCdPais_Leave, no lookup is made.
            If Not supValidaCampo(Me.mskCdPais) Then Exit Sub
            If Not supCampoPreenchido(Me.mskCdPais) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'SUCTRLEVT:EVT_CLICK_ButtonBar:Exclui
    Public Sub sbbButtonBar_Exclui()
        ' Declared outside Try so that Finally can close it on every exit path. The same variable
        ' holds the dependency check and then the DELETE call.
        Dim lRstTable As VBLibrary.DAORecordset
        Dim strSql As String

        Try
            ' Checks run in this order: permission, confirmation, dependent UF rows, menu
            ' authorization. Any failure exits, yet Finally still closes the recordset and clears
            ' the form.
            If Not supPermiteExclusao(Me.Form, False, True) Then Exit Sub

            If Not supConfirmaExclusao() Then Exit Sub

            ' CInt makes the code numeric before concatenation, so the text 0105 gives CDPAIS =
            ' 105. Non-numeric text makes CInt throw, which ends in the outer Catch.
            If Not supCreateRecordset("SELECT TOP 1 CDUF FROM UNIDADEFEDERACAO WHERE CDPAIS = " & CStr(CInt(Me.mskCdPais.Text)),
                                      0,
                                      glbDatabase,
                                      glbDataBaseODBC,
                                      SULibrary.TipoRecordset.dbOpenForwardOnly,
                                      glbPlataforma,
                                      lRstTable) Then Exit Sub

            ' Any UNIDADEFEDERACAO row pointing at this country blocks the delete. TOP 1 is enough
            ' because only whether such a row exists matters.
            If Not lRstTable.EOF Then
                supSMsgBox("Existe UF cadastrada para este país!", vbExclamation)
                Exit Sub
            End If


            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then Exit Sub

            Try
                strSql = "DELETE FROM Pais " & _
                         "WHERE CdPais = " & CStr(CInt(Me.mskCdPais.Text))

                ' The DELETE runs through supCreateRecordset like a query. A False result rolls
                ' back here, while an exception rolls back in the inner Catch and is rethrown to
                ' the outer one for reporting.
                supBeginTrans()
                If Not supCreateRecordset(strSql,
                                          0,
                                          glbDatabase,
                                          glbDataBaseODBC,
                                          SULibrary.TipoRecordset.dbOpenDynaset,
                                          glbPlataforma,
                                          lRstTable) Then

                    supRollback()
                    Exit Sub
                Else
                    ' The log entry and the three DeletaFiltroResultadoCod calls run before
                    ' commit, so an exception in any of them reaches supRollback.
                    supLogAtualizacao(Me.sbbButtonBar.Menu, CStr("EXC PAIS-cdPais:") & Me.mskCdPais.Text)
                    DeletaFiltroResultadoCod(0, 0, 9)
                    DeletaFiltroResultadoCod(0, 0, 20)
                    DeletaFiltroResultadoCod(0, 0, 25)
                End If

                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

        Catch ex As Exception
            ' supTrataErro receives the VB Err object, not ex. The same pattern is used in every
            ' handler here.
            supTrataErro(Err, Nothing)
        Finally
            If lRstTable IsNot Nothing Then
                lRstTable.Close()
            End If

            ' Runs after success, after failure and after any early Exit Sub, so the form is left
            ' empty with Grava and Exclui disabled.
            sbbButtonBar_Limpa()
        End Try

    End Sub

    'SUCTRLEVT:EVT_CLICK_ButtonBar:Grava
    Public Sub sbbButtonBar_Grava()
        Dim strSql As String
        ' Set to 0 for an insert and -1 for an update. It is only used to choose the INC or ALT
        ' prefix of the log line.
        Dim intIncluir As Short
        Try
            ' Validation order: permission, numeric code, name, nationality, abbreviation, eSocial
            ' validity, authorization. The first failure exits with nothing written and the typed
            ' values kept on screen.
            If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub

            If Not supNumericoPreenchido(Me.mskCdPais, False) Then Exit Sub

            If Not supCampoPreenchido(Me.TxtNmPais) Then Exit Sub
            If Not supCampoPreenchido(Me.txtDescricaoNacionalidade) Then Exit Sub
            If Not supCampoPreenchido(Me.txtSgPais) Then Exit Sub
            ' The eSocial check blocks inserts only. validaPaiseSocial is still evaluated on
            ' updates because AndAlso tests it first, but its result is ignored when glfInIncluir
            ' is False.
            If Not glfClsValidaeSocial.validaPaiseSocial(Me.mskCdPais.Text) AndAlso glfInIncluir Then
                supSMsgBox("Código do País inválido para o eSocial", 48)
                Exit Sub
            End If
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then Exit Sub


            Try
                supBeginTrans()
                If glfInIncluir Then
                    intIncluir = 0
                    ' Text values are wrapped in double quotes after supDuplicaAspas. Name and
                    ' nationality also pass through Converte_Texto, while the abbreviation is only
                    ' uppercased. For code 105 the statement starts INSERT INTO Pais (CdPais,
                    ' NmPais, DsNacionalidade, SgPais) VALUES (105, followed by the three quoted
                    ' values.
                    strSql = "INSERT INTO Pais (CdPais, NmPais, DsNacionalidade, SgPais) VALUES ("
                    strSql = strSql & CStr(CInt(Me.mskCdPais.Text)) & ", "
                    strSql = strSql & """" & supDuplicaAspas(Converte_Texto(Me.TxtNmPais.Text)) & ""","
                    strSql = strSql & """" & supDuplicaAspas(Converte_Texto(Me.txtDescricaoNacionalidade.Text)) & ""","
                    strSql = strSql & """" & supDuplicaAspas(UCase(Me.txtSgPais.Text)) & """)"
                Else
                    intIncluir = -1
                    ' The UPDATE never changes CdPais. Its WHERE clause uses the same CInt
                    ' conversion, so the edited row is the one loaded while the code field was
                    ' locked.
                    strSql = "UPDATE Pais SET "
                    strSql = strSql & "NmPais = """ & supDuplicaAspas(Converte_Texto(Me.TxtNmPais.Text)) & """, "
                    strSql = strSql & "DsNacionalidade = """ & supDuplicaAspas(Converte_Texto(Me.txtDescricaoNacionalidade.Text)) & """, "
                    strSql = strSql & "SgPais = """ & supDuplicaAspas(UCase(Me.txtSgPais.Text)) & """ "
                    strSql = strSql & "WHERE CdPais = " & CStr(CInt(Me.mskCdPais.Text))
                End If

                ' No recordset argument is passed here, unlike the other calls, because only
                ' success or failure is needed.
                If Not supCreateRecordset(strSql,
                                          0,
                                          glbDatabase,
                                          glbDataBaseODBC,
                                          SULibrary.TipoRecordset.dbOpenDynaset,
                                          glbPlataforma) Then
                    supRollback()
                    Exit Sub
                Else
                    ' The log line reads, for example, INC PAIS-cdPais:105 for an insert or ALT
                    ' PAIS-cdPais:105 for an update.
                    supLogAtualizacao(Me.sbbButtonBar.Menu, If(intIncluir = 0, "INC", "ALT") & " PAIS-cdPais:" & Me.mskCdPais.Text)
                    DeletaFiltroResultadoCod(0, 0, 9)
                    DeletaFiltroResultadoCod(0, 0, 20)
                    DeletaFiltroResultadoCod(0, 0, 25)
                End If
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' Reached only after a commit. An early Exit Sub or an error leaves the typed values
            ' on screen so they can be corrected.
            sbbButtonBar_Limpa()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    'SUCTRLEVT:EVT_CLICK_ButtonBar:Imprime
    Public Sub sbbButtonBar_Imprime()
        '-------------------------------------------------------------------
        ' Finalidade    : Imprimir relatório
        ' Parametros    : N/A
        ' Retorno       : N/A
        '-------------------------------------------------------------------
        Dim lRstTable As VBLibrary.DAORecordset
        Dim strSql As String

        Try
            ' Reads every Pais row in code order. An empty table shows a message and exits, and
            ' Finally still closes the recordset, clears the form and restores the pointer.
            strSql = "SELECT * FROM Pais " & _
                     "ORDER BY CdPais"

            If Not supCreateRecordset(strSql,
                                      0,
                                      glbDatabase,
                                      glbDataBaseODBC,
                                      SULibrary.TipoRecordset.dbOpenForwardOnly,
                                      glbPlataforma,
                                      lRstTable) Then Exit Sub

            If lRstTable.EOF Then
                supSMsgBox("Tabela vazia!", vbExclamation)
                Exit Sub
            End If

            ' The hourglass is set only after the emptiness check, and Finally resets it to the
            ' default on every path.
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' The header argument joins the company name and the reference date formatted as
            ' mm/yyyy, each placed between <@ and @> markers. If initialization returns False, the
            ' loop is skipped.
            If Not supInicializaRelatorio(128, "<@" & glbNomeEmpresa & "@><@" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Sub

            Do While Not lRstTable.EOF
                ' glbRelatorioCancelado is tested before each row, so a cancel stops at a row
                ' boundary and supFinalizaRelatorio still runs.
                If glbRelatorioCancelado Then Exit Do
                ' A variavel coluna já foi automaticamente dimensionada
                ' na função de inicializacao
                ' Definição do conteudo da coluna por ser do Tipo qualquer 
                ' deve ser sempre com valor ATRIBUTIVO a propriedade .dsTexto   
                glbColunas(1).dsTexto = lRstTable("cdPais").Value
                ' Data goes to columns 1, 3, 5 and 7 (code, name, abbreviation, nationality), and
                ' columns 2, 4 and 6 are set to empty text.
                glbColunas(2).dsTexto = ""
                glbColunas(3).dsTexto = lRstTable("NmPais").Value
                glbColunas(4).dsTexto = ""
                glbColunas(5).dsTexto = lRstTable("SgPais").Value
                glbColunas(6).dsTexto = ""
                glbColunas(7).dsTexto = lRstTable("dsNacionalidade").Value


                ' Imprime linha de detalhe.
                supMontaImprimeLinhaDetalhe()
                lRstTable.MoveNext()
            Loop

            supFinalizaRelatorio(Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If lRstTable IsNot Nothing Then lRstTable.Close()
            sbbButtonBar_Limpa()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    'SUCTRLEVT:EVT_CLICK_ButtonBar:Limpa
    Public Sub sbbButtonBar_Limpa()
        Try
            ' Grava and Exclui are disabled here and again inside Limpa_Form. This handler is also
            ' called from Exclui, Grava and Imprime.
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            Limpa_Form()
            supVoltaCampo(Me.mskCdPais)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    'SUCTRLEVT:EVT_CLICK_Command:cmdPaisAnterior
    Public Sub cmdPaisAnterior_Click()
        Dim lRstTable As VBLibrary.DAORecordset
        Try
            ' The hourglass is set before the query and reset in Finally, whatever the outcome.
            Me.cmdPaisAnterior.Enabled = False
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Val turns an empty or non-numeric code into 0, so with an empty field this asks for
            ' codes below 0. With codes 10, 20 and 30 and 20 on screen, DESC order puts 10 first
            ' and MoveFirst takes it.
            If Not supCreateRecordset("SELECT * FROM Pais " & _
                                      "WHERE CdPais < " & Val(Me.mskCdPais.Text) & " " & _
                                      "ORDER BY CdPais DESC",
                                      0,
                                      glbDatabase,
                                      glbDataBaseODBC,
                                      SULibrary.TipoRecordset.dbOpenForwardOnly,
                                      glbPlataforma,
                                      lRstTable) Then Exit Sub

            ' When no earlier row exists, the record on screen stays. The code field is passed to
            ' supVoltaCampo if it is still editable, otherwise the name field is.
            If lRstTable.EOF Then
                Me.cmdPaisAnterior.Enabled = True
                If Me.mskCdPais.Enabled Then
                    supVoltaCampo(Me.mskCdPais)
                Else
                    supVoltaCampo(Me.TxtNmPais)
                End If
                Exit Sub
            Else
                lRstTable.MoveFirst()
                Me.mskCdPais.Text = lRstTable("cdPais").Value
                Me.TxtNmPais.Text = lRstTable("NmPais").Value
                Me.txtDescricaoNacionalidade.Text = lRstTable("dsNacionalidade").Value
                Me.txtSgPais.Text = lRstTable("SgPais").Value

                ' The permission calls here pass False as the last argument, whereas the Grava and
                ' Exclui handlers pass True. Limpa is always enabled once a row is shown.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                Me.mskCdPais.Enabled = False
                Me.ocxFocuseESocial.Enabled = False
                supVoltaCampo(Me.TxtNmPais)
                Me.cmdPaisAnterior.Enabled = True

                ' A row taken from the table means the next Grava is an UPDATE.
                glfInIncluir = False

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If lRstTable IsNot Nothing Then lRstTable.Close()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    'SUCTRLEVT:EVT_CLICK_Command:cmdPrimeiroPais
    Public Sub cmdPrimeiroPais_Click()
        Dim lRstTable As VBLibrary.DAORecordset
        Try
            Me.cmdPrimeiroPais.Enabled = False

            ' TOP 1 with ascending order gives the lowest code. An empty table leaves the form
            ' unchanged.
            If Not supCreateRecordset("SELECT TOP 1 * FROM Pais " & _
                                      "ORDER BY CdPais",
                                      0,
                                      glbDatabase,
                                      glbDataBaseODBC,
                                      SULibrary.TipoRecordset.dbOpenForwardOnly,
                                      glbPlataforma,
                                      lRstTable) Then Exit Sub

            ' On an empty table the button is enabled again here. Finally still resets the mouse
            ' pointer, even though this handler never set it.
            If lRstTable.EOF Then
                supVoltaCampo(Me.mskCdPais)
                Me.cmdPrimeiroPais.Enabled = True
                Exit Sub
            Else
                Me.mskCdPais.Text = lRstTable("cdPais").Value
                Me.TxtNmPais.Text = lRstTable("NmPais").Value
                Me.txtDescricaoNacionalidade.Text = lRstTable("dsNacionalidade").Value
                Me.txtSgPais.Text = lRstTable("SgPais").Value

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                Me.mskCdPais.Enabled = False
                Me.ocxFocuseESocial.Enabled = False
                supVoltaCampo(Me.TxtNmPais)
                Me.cmdPrimeiroPais.Enabled = True

                glfInIncluir = False

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If lRstTable IsNot Nothing Then lRstTable.Close()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    'SUCTRLEVT:EVT_CLICK_Command:cmdProximoPais
    Public Sub cmdProximoPais_Click()
        Dim lRstTable As VBLibrary.DAORecordset
        Try
            Me.cmdProximoPais.Enabled = False
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' With codes 10, 20 and 30 and 20 on screen, this returns 30. With an empty code, Val
            ' gives 0, so the lowest code above 0 is returned.
            If Not supCreateRecordset("SELECT TOP 1 * FROM Pais " & _
                                      "WHERE CdPais > " & Val(Me.mskCdPais.Text) & " " & _
                                      "ORDER BY CdPais ",
                                      0,
                                      glbDatabase,
                                      glbDataBaseODBC,
                                      SULibrary.TipoRecordset.dbOpenForwardOnly,
                                      glbPlataforma,
                                      lRstTable) Then Exit Sub

            If lRstTable.EOF Then
                Me.cmdProximoPais.Enabled = True
                If Me.mskCdPais.Enabled Then
                    supVoltaCampo(Me.mskCdPais)
                Else
                    supVoltaCampo(Me.TxtNmPais)
                End If
                Exit Sub
            Else
                Me.mskCdPais.Text = lRstTable("cdPais").Value
                Me.TxtNmPais.Text = lRstTable("NmPais").Value
                Me.txtDescricaoNacionalidade.Text = lRstTable("dsNacionalidade").Value
                Me.txtSgPais.Text = lRstTable("SgPais").Value

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                Me.mskCdPais.Enabled = False
                Me.ocxFocuseESocial.Enabled = False
                supVoltaCampo(Me.TxtNmPais)
                Me.cmdProximoPais.Enabled = True

                glfInIncluir = False

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If lRstTable IsNot Nothing Then lRstTable.Close()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    'SUCTRLEVT:EVT_CLICK_Command:cmdUltimoPais
    Public Sub cmdUltimoPais_Click()
        Dim lRstTable As VBLibrary.DAORecordset
        Try
            Me.cmdUltimoPais.Enabled = False
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' TOP 1 with descending order gives the highest code.
            If Not supCreateRecordset("SELECT TOP 1 * FROM Pais " & _
                                      "ORDER BY CdPais DESC",
                                      0,
                                      glbDatabase,
                                      glbDataBaseODBC,
                                      SULibrary.TipoRecordset.dbOpenForwardOnly,
                                      glbPlataforma,
                                      lRstTable) Then Exit Sub

            If lRstTable.EOF Then
                supVoltaCampo(Me.mskCdPais)
                Me.cmdUltimoPais.Enabled = True
                Exit Sub
            Else
                Me.mskCdPais.Text = lRstTable("cdPais").Value
                Me.TxtNmPais.Text = lRstTable("NmPais").Value
                Me.txtDescricaoNacionalidade.Text = lRstTable("dsNacionalidade").Value
                Me.txtSgPais.Text = lRstTable("SgPais").Value

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                Me.mskCdPais.Enabled = False
                Me.ocxFocuseESocial.Enabled = False
                supVoltaCampo(Me.TxtNmPais)
                Me.cmdUltimoPais.Enabled = True

                glfInIncluir = False

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If lRstTable IsNot Nothing Then lRstTable.Close()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    'SUCTRLEVT:EVT_KEYPRESS_Form:Form
    Public Sub Form_KeyPress(ByRef keyascii As Short)
        Try
            ' 27 is the Escape key code, so pressing Esc closes the form.
            If keyascii = 27 Then
                supFechaForm()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    'SUCTRLEVT:EVT_LOAD_Form:Form
    Public Sub Form_Load()
        Try
            ' The validator must exist before any Leitura or Grava call, because both use it
            ' without a Nothing check.
            glfClsValidaeSocial = New clseSocialValida
            ajustaPropriedadesPadrao(Me.Form)
            Limpa_Form()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Leitura()
        Dim lRstTable As VBLibrary.DAORecordset
        Try
            ' An existing row is assumed until the lookup shows otherwise.
            glfInIncluir = False

            ' Val gives 0 for empty text. Both callers make sure the code is filled before
            ' calling.
            If Not supCreateRecordset("SELECT * FROM Pais " & _
                                      "WHERE CdPais = " & Val(Me.mskCdPais.Text),
                                      0,
                                      glbDatabase,
                                      glbDataBaseODBC,
                                      SULibrary.TipoRecordset.dbOpenForwardOnly,
                                      glbPlataforma,
                                      lRstTable) Then Exit Sub

            ' The code is not in Pais, so the form switches to insert mode. Codes that
            ' validaPaiseSocial refuses are rejected before eSocial_Pais is read.
            If lRstTable.EOF Then
                glfInIncluir = True
                lRstTable.Close()

                If Not glfClsValidaeSocial.validaPaiseSocial(Me.mskCdPais.Text) Then
                    supSMsgBox("Código do País inválido para o eSocial", 48)
                    supVoltaCampo(Me.mskCdPais)
                    Exit Sub
                End If

                If Not supCreateRecordset("SELECT * FROM eSocial_Pais " & _
                                          "WHERE cd_Pais = " & Val(Me.mskCdPais.Text),
                                          0,
                                          glbDatabase,
                                          glbDataBaseODBC,
                                          SULibrary.TipoRecordset.dbOpenForwardOnly,
                                          glbPlataforma,
                                          lRstTable) Then Exit Sub
                ' If eSocial_Pais has the code, DS_PAIS fills the name and Grava is enabled while
                ' the code field stays editable. Exit Sub skips the lines below that lock the code
                ' and fill the fields from Pais.
                If Not lRstTable.EOF Then
                    Me.TxtNmPais.Text = lRstTable("DS_PAIS").Value
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                    Exit Sub
                End If
            End If
            ' Reached when a Pais row was found. The code is locked and the fields are filled, and
            ' Finally closes the recordset on every exit path.
            Me.mskCdPais.Enabled = False
            Me.ocxFocuseESocial.Enabled = False
            Me.TxtNmPais.Text = lRstTable("NmPais").Value
            Me.txtDescricaoNacionalidade.Text = lRstTable("dsNacionalidade").Value
            Me.txtSgPais.Text = lRstTable("SgPais").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        Finally
            If lRstTable IsNot Nothing Then lRstTable.Close()
        End Try
    End Sub

    Private Sub Limpa_Form()
        Try
            ' Resets the four fields, disables Grava and Exclui, and enables code entry and the
            ' eSocial button again. glfInIncluir is not changed here.
            Me.mskCdPais.Text = ""
            Me.TxtNmPais.Text = ""
            Me.txtDescricaoNacionalidade.Text = ""
            Me.txtSgPais.Text = ""

            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.mskCdPais.Enabled = True
            Me.ocxFocuseESocial.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'SUCTRLEVT:EVT_LEAVE_Mask:mskCdPais
    Public Sub mskCdPais_Leave()
        Try
            ' Moving focus to a navigation button or the button bar skips the lookup, so that
            ' click acts on the code as it stands without Leitura running first.
            If Me.Form.ActiveControl6 Is Me.cmdPrimeiroPais Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdProximoPais Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdUltimoPais Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdPaisAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub

            ' With an empty code, moving to the eSocial button is also let through, so the list
            ' can supply the code.
            If Me.mskCdPais.Text = "" Then
                If Me.Form.ActiveControl6 Is Me.ocxFocuseESocial Then Exit Sub
            End If

            If Not supValidaCampo(Me.mskCdPais) Then Exit Sub
            If Not supCampoPreenchido(Me.mskCdPais) Then Exit Sub

            ' Reached only when both field checks pass, so Leitura never looks up an empty code
            ' from this path.
            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'SUCTRLEVT:EVT_KEYPRESS_Text:txtDescricaoNacionalidade
    Public Sub txtDescricaoNacionalidade_KeyPress(ByRef keyascii As Short)
        Try
            ' Uppercases each typed character, so 'a' (97) becomes 'A' (65). Key code 64, the @
            ' character, is set to 0 and so discarded.
            keyascii = Asc(UCase(VBLibrary.VB6VariantMethods.Chr6(keyascii)))
            If keyascii = 64 Then keyascii = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'SUCTRLEVT:EVT_LEAVE_Text:txtDescricaoNacionalidade
    Public Sub txtDescricaoNacionalidade_Leave()
        Try
            ' Converte_Texto is applied only to non-empty text, and it runs before the field
            ' checks.
            If Me.txtDescricaoNacionalidade.Text <> "" Then
                Me.txtDescricaoNacionalidade.Text = Converte_Texto(Me.txtDescricaoNacionalidade.Text)
            End If

            If Not supValidaCampo(Me.txtDescricaoNacionalidade) Then Exit Sub
            If Not supCampoPreenchido(Me.txtDescricaoNacionalidade) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    'SUCTRLEVT:EVT_KEYPRESS_Text:TxtNmPais
    Public Sub TxtNmPais_KeyPress(ByRef keyascii As Short)
        Try
            ' Same per-key rule as the nationality field: uppercase, and @ dropped.
            keyascii = Asc(UCase(VBLibrary.VB6VariantMethods.Chr6(keyascii)))
            If keyascii = 64 Then keyascii = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'SUCTRLEVT:EVT_LEAVE_Text:TxtNmPais
    Public Sub TxtNmPais_Leave()
        Try
            ' Text that did not arrive through KeyPress may still contain @, so it is checked
            ' again on leave. After the message, the checks below still run.
            If InStr(1, Me.TxtNmPais.Text, "@") > 0 Then
                supSMsgBox("Caractere @ não Permitido!", vbExclamation)
                supVoltaCampo(Me.TxtNmPais)
            End If

            If Not supValidaCampo(Me.TxtNmPais) Then Exit Sub
            If Not supCampoPreenchido(Me.TxtNmPais) Then Exit Sub

            ' Converte_Texto runs only when both checks pass, and Grava applies it again when
            ' building the SQL.
            Me.TxtNmPais.Text = Converte_Texto(Me.TxtNmPais.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    'SUCTRLEVT:EVT_KEYPRESS_Text:txtSgPais
    Public Sub txtSgPais_KeyPress(ByRef keyascii As Short)

        Try
            ' Same per-key rule as the other text fields.
            keyascii = Asc(UCase(VBLibrary.VB6VariantMethods.Chr6(keyascii)))
            If keyascii = 64 Then keyascii = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'SUCTRLEVT:EVT_LEAVE_Text:txtSgPais
    Public Sub txtSgPais_Leave()

        Try
            ' Same @ check as the name field, because text can reach the field without passing
            ' KeyPress.
            If InStr(1, Me.txtSgPais.Text, "@") > 0 Then
                supSMsgBox("Caractere @ não Permitido!", vbExclamation)
                supVoltaCampo(Me.txtSgPais)
            End If

            If Not supValidaCampo(Me.txtSgPais) Then Exit Sub
            If Not supCampoPreenchido(Me.txtSgPais) Then Exit Sub

            ' Uppercasing is applied only after both checks pass, and Grava uppercases the value
            ' again.
            Me.txtSgPais.Text = UCase(Me.txtSgPais.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The handlers here reach the form through Me.Form, which is not declared in this class, so
    ''' parForm is handed to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
