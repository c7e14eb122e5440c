' Maintains the EstadoCivil table through a form with a code mask, a description field and a combo
' of eSocial codes, plus record navigation, a lookup, save, delete and a printed listing. Leaving
' the code field or choosing a lookup result runs Leitura, which loads the matching row or, when
' none exists, sets the shared LocInclui flag so sbbButtonBar_Grava builds an INSERT instead of an
' UPDATE. The four navigation handlers load a neighbouring row into the same controls through the
' shared glbSnapShot recordset and lock the code field. Saves and deletes run inside a
' transaction, are logged, clear filter tables and finish by clearing the form.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrEstadoCivil
    Inherits SUControlador

    ''' <summary>
    ''' Insert-or-update flag read by sbbButtonBar_Grava, stored in a Short so False and True become
    ''' 0 and -1. Grava can only be enabled by Leitura or a navigation handler, and each of them
    ''' sets this flag first, so its value is always fresh when a save runs.
    ''' </summary>
    Dim LocInclui As Short
    ''' <summary>
    ''' Backing field for glfEsocialValida. It stays Nothing until the property is first read.
    ''' </summary>
    Private m_glfEsocialValida As clseSocialValida
    Public WithEvents cboEstadoCivilES As ISUComboBox
    Public WithEvents mskcdEstadoCivil As ISUMask
    Public WithEvents txtdsEstadoCivil As ISUMask
    Public WithEvents cmdEstCivilAnterior As ISUCommandButton
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdPrimeiroEstCivil As ISUCommandButton
    Public WithEvents cmdProximoEstCivil As ISUCommandButton
    Public WithEvents cmdUltimoEstCivil As ISUCommandButton

    ''' <summary>
    ''' Lazily creates the eSocial helper on first read, so Form_Load and the row loaders can call
    ''' it without setting it up. The setter can replace the instance.
    ''' </summary>
    Private Property glfEsocialValida As clseSocialValida
        Get
            If m_glfEsocialValida Is Nothing Then
                m_glfEsocialValida = New clseSocialValida
            End If
            Return m_glfEsocialValida
        End Get
        Set(value As clseSocialValida)
            m_glfEsocialValida = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the shared field validation and then the filled-field check on the eSocial combo.
    ''' Either check failing just ends the handler, and nothing else runs after them.
    ''' </summary>
    Public Sub cboEstadoCivilES_Leave()

        Try

            'Valida campo
            If supValidaCampo(cboEstadoCivilES) = False Then
                Exit Sub
            End If

            'Verifica se o campo foi preenchido
            If supCampoPreenchido(cboEstadoCivilES) = False Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the table lookup. A non-empty glbItemSelect after ConsultaTabela returns is taken as
    ''' the chosen code. It is read through Leitura exactly as if it had been typed, and focus then
    ''' moves to the description. When nothing was chosen, focus goes back to the code field.
    ''' </summary>
    Public Sub mskcdEstadoCivil_ButtonClick()

        Try

            ConsultaTabela("Estado Civil", "")

            If glbItemSelect <> "" Then
                mskcdEstadoCivil.Text = glbItemSelect 'Move resultado da consulta
                Leitura()
                supVoltaCampo(txtdsEstadoCivil)
            Else
                supVoltaCampo(mskcdEstadoCivil)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the row with the largest code below the one shown. The button stays disabled and the
    ''' hourglass (MousePointer 11) stays on while the query runs, and each exit path restores both.
    ''' </summary>
    Public Sub cmdEstCivilAnterior_Click()

        Try

            cmdEstCivilAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = 11

            ' Probe query that only tells an empty table, which gets a warning, apart from simply
            ' having no earlier row, which gets no message.
            If Not supCreateRecordset("Select Top 1 * from EstadoCivil", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
                cmdEstCivilAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            'verifica se tem registro na tabela
            If glbSnapShot.EOF() Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia", 48)
                If mskcdEstadoCivil.Enabled = True Then
                    supVoltaCampo(mskcdEstadoCivil)
                Else
                    supVoltaCampo(txtdsEstadoCivil)
                End If
                cmdEstCivilAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            Else


                glbSnapShot.Close()

                ' Val turns the mask text into a number, and an empty mask gives 0. With codes 1,
                ' 3 and 5 and the mask showing 5, the descending query returns 3 first. With 1
                ' shown, or an empty mask, no row matches and only focus is moved.
                If Not supCreateRecordset("Select * from EstadoCivil Where " & "CdEstadoCivil < " & Val(mskcdEstadoCivil.Text) & " Order by CdEstadoCivil Desc", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
                    cmdEstCivilAnterior.Enabled = True
                    VB6Methods.Screen6.MousePointer = 0
                    Exit Sub
                End If
                If glbSnapShot.EOF() Then
                    glbSnapShot.Close()
                    If mskcdEstadoCivil.Enabled = True Then
                        supVoltaCampo(mskcdEstadoCivil)
                    Else
                        supVoltaCampo(txtdsEstadoCivil)
                    End If
                    cmdEstCivilAnterior.Enabled = True
                    VB6Methods.Screen6.MousePointer = 0
                    Exit Sub
                Else
                    ' Due to the descending order, the first row is the nearest lower code.
                    glbSnapShot.MoveFirst()
                    ' The loaded row already exists, so a later save must UPDATE it.
                    LocInclui = False
                    mskcdEstadoCivil.Text = glbSnapShot("CdEstadoCivil").Value
                    txtdsEstadoCivil.Text = glbSnapShot("DSEstadoCivil").Value
                    ' A NULL eSocial column is mapped to -1 before CStr, so the helper always
                    ' receives a string ("-1" for no eSocial code) when it picks the combo item by
                    ' ItemData.
                    glfEsocialValida.DefinirComboBoxIndexPorItemData(cboEstadoCivilES, CStr(If(IsNull(glbSnapShot("cdEstadoCivil_eSocial").Value), -1, glbSnapShot("cdEstadoCivil_eSocial").Value)))
                    glbSnapShot.Close()
                    ' Delete and save buttons follow the user's permissions, as in the other
                    ' handlers that load a row.
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                    sbbButtonBar.Buttons("Limpa").Enabled = True

                    ' The key is locked once a stored row is on screen, so the WHERE clause of a
                    ' later UPDATE or DELETE uses the code that was loaded.
                    mskcdEstadoCivil.Enabled = False
                    supVoltaCampo(txtdsEstadoCivil)
                    cmdEstCivilAnterior.Enabled = True
                    VB6Methods.Screen6.MousePointer = 0
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the displayed row. The order is: description present, no Pessoa row using the code,
    ''' user confirmation, authorization, then delete, log, filter cleanup and commit inside one
    ''' transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo TrataErro

        ' An empty description means no row is loaded, so nothing is deleted.
        If Trim(txtdsEstadoCivil.Text) = "" Then
            supVoltaCampo(txtdsEstadoCivil)
            Exit Sub
        End If

        ' -1 means people still reference this code, and 99 means the check query itself failed.
        ' For 99 the handler stops without a message of its own. Only 0 falls through to the
        ' deletion.
        Select Case procuraEstadoCivilPessoa(mskcdEstadoCivil.Text)
            Case -1
                supSMsgBox("Há pessoa(s) cadastrada(s) com este estado civil.", 48)
                supVoltaCampo(txtdsEstadoCivil)
                Exit Sub
            Case 99
                Exit Sub
        End Select

        If supConfirmaExclusao() = True Then 'Envolve todas as operações de exclusão em um processamento desfazível

            ' Authorization is asked for only after the user has confirmed. Refusal ends the
            ' handler before any transaction is opened.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If

            ' The delete, its log entry and the filter-table cleanup commit or roll back together.
            supBeginTrans()

            ' On failure the transaction is rolled back and the form is cleared, so the screen no
            ' longer shows the row.
            If Not supCreateRecordset("Delete from EstadoCivil where CdEstadoCivil = " & Val(mskcdEstadoCivil.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpExec, glbPlataforma) Then
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            End If

            ' The log entry holds the operation and the deleted code, e.g. "EXC
            ' ESTADOCIVIL-cdEstadoCivil:7".
            supLogAtualizacao(sbbButtonBar.Menu, "EXC ESTADOCIVIL-cdEstadoCivil:" & mskcdEstadoCivil.Text)

            ' Deleta as tabelas de filtro
            DeletaFiltroResultadoCod(0, 0, 3)

            ' Commit comes only after the log entry and the filter cleanup, so all three are kept
            ' or dropped as one unit.
            supCommitTrans()

            supLimpaForm(Form)

        Else
            supVoltaCampo(txtdsEstadoCivil)

        End If
        Exit Sub

' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, and 2 clears
' the form. Any other result just leaves the handler.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select

    End Sub

    ''' <summary>
    ''' Saves the form as a new or changed row depending on LocInclui. Description and eSocial combo
    ''' must pass the filled-field check, and the user must be authorized, before the transaction
    ''' opens.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        On Error GoTo TrataErro

        Dim LocAlteracao As Short
        Dim LocString As New System.Text.StringBuilder

        'Verifica se o campo foi preenchido
        If supCampoPreenchido(txtdsEstadoCivil) = False Then
            Exit Sub
        End If

        ' The combo must be filled because its selected ItemData is written to
        ' cdEstadoCivil_eSocial below.
        If supCampoPreenchido(cboEstadoCivilES) = False Then
            Exit Sub
        End If

        ' Hourglass on while the save runs. The success and failure paths below restore it.
        VB6Methods.Screen6.MousePointer = 11

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Exit Sub
        End If

        ' The statement, its log entry and the filter cleanup form one transaction.
        supBeginTrans()

        ' For code 7, eSocial item data 2 and description Solteiro, the INSERT is: VALUES (7, 2,
        ' "Solteiro"). The UPDATE sets the same two columns where CdEstadoCivil = 7.
        If LocInclui = True Then
            LocAlteracao = False
            LocString.Append("Insert into EstadoCivil (CdEstadoCivil, cdEstadoCivil_eSocial, DsEstadoCivil) ")
            LocString.Append("VALUES (" & Val(mskcdEstadoCivil.Text))
            ' ItemData of the selected ListIndex is the eSocial code stored with the row.
            LocString.Append(", " & cboEstadoCivilES.ItemData(cboEstadoCivilES.ListIndex))
            ' The description is passed through supDuplicaAspas and enclosed in double quotes as
            ' the SQL string literal.
            LocString.Append(", """ & supDuplicaAspas(txtdsEstadoCivil.Text) & """)")
        Else
            LocAlteracao = True
            LocString.Append("UPDATE EstadoCivil Set")
            LocString.Append(String.Format(" DsEstadoCivil = ""{0}""", supDuplicaAspas(txtdsEstadoCivil.Text)))
            LocString.Append(", cdEstadoCivil_eSocial = " & cboEstadoCivilES.ItemData(cboEstadoCivilES.ListIndex))
            LocString.Append(" Where CdEstadoCivil = " & Val(mskcdEstadoCivil.Text))
        End If

        ' A failed statement rolls back, clears the form and restores the pointer.
        If Not supCreateRecordset(LocString.ToString, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpExec, glbPlataforma) Then
            supRollback()  'Desfaz as alterações
            supLimpaForm(Form)
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        ' LocAlteracao chooses the log prefix: "INC" for an insert, "ALT" for an update.
        supLogAtualizacao(sbbButtonBar.Menu, If(LocAlteracao = False, "INC", "ALT") & " ESTADOCIVIL-cdEstadoCivil:" & mskcdEstadoCivil.Text)

        ' Deleta as tabelas de filtro
        DeletaFiltroResultadoCod(0, 0, 3)

        supCommitTrans()
        supLimpaForm(Form)

        VB6Methods.Screen6.MousePointer = 0
        Exit Sub

' Same error policy as the delete: 1 retries the failing statement, and 2 clears the form and also
' resets the pointer.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                VB6Methods.Screen6.MousePointer = 0
        End Select

    End Sub
    ''' <summary>
    ''' Prints every EstadoCivil row ordered by code. It uses a local recordset instead of
    ''' glbSnapShot and clears the form before starting.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        ' Filled by supCreateRecordset through its last argument. Every exit after a successful
        ' open closes it.
        Dim locrs As DAORecordset = Nothing

        Try

            ' The form is cleared before printing, so after the report focus returns to an empty
            ' code field.
            supLimpaForm(Form)

            ' Cursor
            If Not supCreateRecordset("Select * from EstadoCivil order by cdEstadoCivil", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapShot, glbPlataforma, locrs) Then
                Exit Sub
            End If

            If locrs.EOF() Then
                supSMsgBox("Tabela Vazia", 48)
                locrs.Close()
                VB6Methods.Screen6.MousePointer = 0
                supVoltaCampo(mskcdEstadoCivil)
                Exit Sub
            Else
                ' The report header is built from glbNomeEmpresa and glbDtRef formatted as
                ' mm/yyyy, each wrapped in <@ and @>.
                VB6Methods.Screen6.MousePointer = 11

                ' Inicio da impressao
                If supInicializaRelatorio(2, "<@" & glbNomeEmpresa & "@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then

                    locrs.Close()
                    VB6Methods.Screen6.MousePointer = 0
                    supVoltaCampo(mskcdEstadoCivil)
                    Exit Sub
                End If

                ' One detail line per row. Column 1 is the code, column 2 a blank spacer and
                ' column 3 the description.
                Do While locrs.EOF() = False

                    ' glbRelatorioCancelado is checked before each row, so cancelling stops at the
                    ' next row while the report is still finalized below.
                    If glbRelatorioCancelado = True Then
                        Exit Do   'Sai do DO WHILE
                    End If

                    glbColunas(1).dsTexto = locrs("CdEstadoCivil").Value
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = locrs("DSEstadoCivil").Value

                    supMontaImprimeLinhaDetalhe()

                    locrs.MoveNext()
                Loop

                ' Runs after a normal end and after a cancel alike.
                supFinalizaRelatorio(Nothing)

                locrs.Close()
                VB6Methods.Screen6.MousePointer = 0
                supVoltaCampo(mskcdEstadoCivil)

                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Starts a new entry: disables save and delete, empties the controls, proposes the next free
    ''' code and puts focus on it.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            ' Save and delete stay off until Leitura or a navigation handler loads or prepares a
            ' row again.
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' limpa tela.
            Call Limpa_Form()

            'insere o proximo codigo em mskCdEstadoCivil
            mskcdEstadoCivil.Text = fugBuscaProximoCodigo(glbDatabase, glbDataBaseODBC, "ESTADOCIVIL", "CDESTADOCIVIL", "")

            supVoltaCampo(mskcdEstadoCivil)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the lowest code. Unlike Anterior and Proximo, a single query both detects an empty
    ''' table and fetches the row.
    ''' </summary>
    Public Sub cmdPrimeiroEstCivil_Click()

        Try
            cmdPrimeiroEstCivil.Enabled = False
            VB6Methods.Screen6.MousePointer = 11
            '-------------------------------------------------------------------------------------------------------------------
            'RECUPERA O PRIMEIRO REGISTRO NO BANCO
            '-------------------------------------------------------------------------------------------------------------------
            If Not supCreateRecordset("Select top 1 * from EstadoCivil Order by CdEstadoCivil", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
                Exit Sub
            End If

            ' RecordCount = 0 covers an empty table, since TOP 1 over any row returns one record.
            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdEstadoCivil)
                cmdPrimeiroEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            Else
                ' Like the other loaders, it marks the row as existing, fills the fields, sets the
                ' combo, applies permissions and locks the key.
                LocInclui = False
                mskcdEstadoCivil.Text = glbSnapShot("CdEstadoCivil").Value
                txtdsEstadoCivil.Text = glbSnapShot("DSEstadoCivil").Value

                glfEsocialValida.DefinirComboBoxIndexPorItemData(cboEstadoCivilES, CStr(If(IsNull(glbSnapShot("cdEstadoCivil_eSocial").Value), -1, glbSnapShot("cdEstadoCivil_eSocial").Value)))

                glbSnapShot.Close()

                'Verifica permissões do ButtonBar
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True

                mskcdEstadoCivil.Enabled = False
                supVoltaCampo(txtdsEstadoCivil)
                cmdPrimeiroEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the row with the smallest code above the one shown. A first TOP 1 probe separates an
    ''' empty table, which gets a warning, from simply being at the last row, which gets none.
    ''' </summary>
    Public Sub cmdProximoEstCivil_Click()

        Try

            cmdProximoEstCivil.Enabled = False
            VB6Methods.Screen6.MousePointer = 11


            'Pega o primeiro registro da tabela
            Dim locsComa As New System.Text.StringBuilder("Select Top 1 * from EstadoCivil")
            ' Probe for an empty table.
            If Not supCreateRecordset(locsComa.ToString(), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
                cmdProximoEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            'verifica se tem registro na tabela
            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela Vazia", 48)
                If mskcdEstadoCivil.Enabled = True Then
                    supVoltaCampo(mskcdEstadoCivil)
                Else
                    supVoltaCampo(txtdsEstadoCivil)
                End If
                cmdProximoEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
            glbSnapShot.Close()

            'Pega o proximo
            locsComa.Clear()
            ' With codes 1, 3 and 5 and the mask showing 3, this returns 5. With 5 shown, no row
            ' is found and only focus moves. An empty mask gives Val = 0, so the lowest positive
            ' code is loaded.
            locsComa.Append("Select Top 1 * from EstadoCivil Where ")
            locsComa.Append("CdEstadoCivil > " & Val(mskcdEstadoCivil.Text))
            locsComa.Append(" Order by CdEstadoCivil")

            If Not supCreateRecordset(locsComa.ToString(), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
                cmdProximoEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
            ' No higher code: the current screen is kept unchanged.
            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                If mskcdEstadoCivil.Enabled = True Then
                    supVoltaCampo(mskcdEstadoCivil)
                Else
                    supVoltaCampo(txtdsEstadoCivil)
                End If
                cmdProximoEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
            LocInclui = False

            mskcdEstadoCivil.Text = glbSnapShot("CdEstadoCivil").Value
            txtdsEstadoCivil.Text = glbSnapShot("DSEstadoCivil").Value
            glfEsocialValida.DefinirComboBoxIndexPorItemData(cboEstadoCivilES, CStr(If(IsNull(glbSnapShot("cdEstadoCivil_eSocial").Value), -1, glbSnapShot("cdEstadoCivil_eSocial").Value)))
            glbSnapShot.Close()
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcdEstadoCivil.Enabled = False
            supVoltaCampo(txtdsEstadoCivil)
            cmdProximoEstCivil.Enabled = True
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the highest code with one TOP 1 query ordered descending, following the same loading
    ''' steps as the first-record handler.
    ''' </summary>
    Public Sub cmdUltimoEstCivil_Click()

        Try

            cmdUltimoEstCivil.Enabled = False
            VB6Methods.Screen6.MousePointer = 11

            'Pega o ultimo registro
            If Not supCreateRecordset("Select Top 1 * from EstadoCivil Order by CdEstadoCivil Desc", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
                Exit Sub
            End If
            'verifica se tem registro na tabela
            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdEstadoCivil)
                cmdUltimoEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            Else
                LocInclui = False
                mskcdEstadoCivil.Text = glbSnapShot("CdEstadoCivil").Value
                txtdsEstadoCivil.Text = glbSnapShot("DSEstadoCivil").Value
                glfEsocialValida.DefinirComboBoxIndexPorItemData(cboEstadoCivilES, CStr(If(IsNull(glbSnapShot("cdEstadoCivil_eSocial").Value), -1, glbSnapShot("cdEstadoCivil_eSocial").Value)))


                glbSnapShot.Close()
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True

                mskcdEstadoCivil.Enabled = False
                supVoltaCampo(txtdsEstadoCivil)
                cmdUltimoEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Prepares the form on opening: empties it, proposes the next free code, applies the standard
    ''' control properties and loads the eSocial combo items.
    ''' </summary>
    Public Sub Form_Load()

        Try

            VB6Methods.Screen6.MousePointer = 11
            Call Limpa_Form()

            'insere o proximo codigo em mskCdEstadoCivil
            mskcdEstadoCivil.Text = fugBuscaProximoCodigo(glbDatabase, glbDataBaseODBC, "ESTADOCIVIL", "CDESTADOCIVIL", "")

            ajustaPropriedadesPadrao(Form)

            ' Fills the combo from the helper's "estCiv" list. Its ItemData values are what the
            ' row loaders match and what Grava stores.
            glfEsocialValida.CarregaItensCombo(cboEstadoCivilES, "estCiv", "")

            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Reads the row for the code in the mask. If the row exists, its data is shown and delete
    ''' follows permissions. If not, LocInclui is set so the next save inserts. In both cases save
    ''' follows permissions and the key is locked.
    ''' </summary>
    Private Sub Leitura()

        ' Not of the call's result is compared with zero, so the body runs when the call returns
        ' True. If the query cannot be opened, nothing changes on screen.
        If (Not supCreateRecordset("Select * from EstadoCivil where CdEstadoCivil = " & Val(mskcdEstadoCivil.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapShot, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF() = False Then
                LocInclui = False
                txtdsEstadoCivil.Text = glbSnapShot("DSEstadoCivil").Value

                glfEsocialValida.DefinirComboBoxIndexPorItemData(cboEstadoCivilES, CStr(If(IsNull(glbSnapShot("cdEstadoCivil_eSocial").Value), -1, glbSnapShot("cdEstadoCivil_eSocial").Value)))

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            Else
                ' No row for this code: the form becomes a new-record entry, and delete stays as
                ' Limpa_Form left it.
                LocInclui = True
            End If

            glbSnapShot.Close()

            ' Save is enabled in both cases, since either an insert or an update is now possible.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            ' Locking the code keeps the key fixed between this read and the following save or
            ' delete.
            mskcdEstadoCivil.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Empties the three controls and unlocks the code field. LocInclui is left as is, but save is
    ''' disabled here, so no save can run with a stale flag.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            mskcdEstadoCivil.Text = ""
            txtdsEstadoCivil.Text = ""
            cboEstadoCivilES.ListIndex = -1

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' The code field must be editable again so a new code can be typed or looked up.
            mskcdEstadoCivil.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Reads the typed code when focus leaves the field, except when focus is moving to a
    ''' navigation button or the button bar. That way clicking them does not first trigger a lookup
    ''' of a half-typed code.
    ''' </summary>
    Public Sub mskcdEstadoCivil_Leave()

        Try

            'Se Controle que vai receber o foco é o botao, 
            '  então não faz a validaçao pois nao foi preenchido o campo

            If Form.ActiveControl6 Is cmdPrimeiroEstCivil Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdEstCivilAnterior Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdProximoEstCivil Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdUltimoEstCivil Then
                Exit Sub
            End If

            'Se Controle que vai receber o foco é o ButtonBar, 
            '  então não faz a validaçao pois nao foi preenchido o campo
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            'se o campo não é valido
            If supValidaCampo(mskcdEstadoCivil) = False Then
                Exit Sub
            End If

            'verifica se o campo foi preenchido
            If supCampoPreenchido(mskcdEstadoCivil) = False Then
                Exit Sub
            End If

            ' Loads the row, or prepares an insert, for the validated code.
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 when no Pessoa row uses the code, -1 when at least one does, and 99 when the query
    ''' cannot be opened. The parameter shadows the form field of the same name, so Val is applied
    ''' to the passed value.
    ''' </summary>
    Private Function procuraEstadoCivilPessoa(ByVal mskcdEstadoCivil As Object) As Short

        Dim locResposta As Short

        locResposta = 0

        ' Pessoa is read from the company database (glbDataBaseEmpresa), not from the database
        ' that holds EstadoCivil.
        If Not supCreateRecordset("SELECT CdEstadoCivil from Pessoa where CdEstadoCivil = " & Val(mskcdEstadoCivil), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            procuraEstadoCivilPessoa = 99
            Exit Function
        End If
        '-------------------------------------------------------------------------------------------------------------------
        'Verificar se existe alguma ligação para Pessoas
        '-------------------------------------------------------------------------------------------------------------------
        If glbSnapShot.RecordCount > 0 Then
            ' Any count above zero blocks deletion in sbbButtonBar_Exclui.
            locResposta = -1
        End If

        glbSnapShot.Close()

        procuraEstadoCivilPessoa = locResposta

    End Function

    ''' <summary>
    ''' Converts the description with Converte_Texto before validating it, so the checks and any
    ''' later save see the converted text.
    ''' </summary>
    Public Sub txtDsEstadoCivil_Leave()

        Try

            'Converte no formato padrão
            txtdsEstadoCivil.Text = Converte_Texto(txtdsEstadoCivil.Text)

            'Valida campo
            If supValidaCampo(txtdsEstadoCivil) = False Then
                Exit Sub
            End If

            'Verifica se o campo foi preenchido
            If supCampoPreenchido(txtdsEstadoCivil) = False Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Hands the owning form to SUControlador. The handlers above reach it as Form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
