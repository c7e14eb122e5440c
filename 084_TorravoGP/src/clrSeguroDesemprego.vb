' Edits the single settings record in table InstalacaoSeguroDesemprego: three verba codes for the
' last, second-to-last and third-to-last salaries, plus a CNAE size value. Leitura fills the four
' masked fields from the table and is called on load, after deletion and on clear. Each verba
' field checks its code against table Verba when focus leaves it, and its button opens a lookup
' that writes the chosen code back into the field. Grava inserts or updates the record inside a
' transaction, and Exclui deletes it. Every method overwrites the shared global glbSQL, so a query
' must be built and run with no other call in between.
#Region " Declarações "
Imports SUControls
Imports SULibrary
Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modGPLIB
Imports VB = VBLibrary
#End Region

Public Class clrSeguroDesemprego
    Inherits SUControlador

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Copies only the first row into the four fields. If the table is empty, it clears them
    ''' instead, so after a deletion the form shows blank fields. If the recordset cannot be opened,
    ''' the fields are left untouched.
    ''' </summary>
    Private Sub Leitura()
        Dim vlRecordset As VB.DAORecordset

        glbSQL = "Select * from InstalacaoSeguroDesemprego"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, nsAdd, glbPlataforma, vlRecordset) Then
            If Not vlRecordset.EOF Then
                vlRecordset.MoveFirst()
                mskcdVerbaUltimo.Text = vlRecordset("cdVerbaUltimoSalario").Value
                mskcdVerbaPenUltimo.Text = vlRecordset("cdVerbaPenUltimoSalario").Value
                mskcdVerbaAntePenUltimo.Text = vlRecordset("cdVerbaAntePenUltimoSalario").Value
                mskcdCNAE.Text = vlRecordset("InTamanhoCNAE").Value
            Else
                mskcdVerbaUltimo.Clear()
                mskcdVerbaPenUltimo.Clear()
                mskcdVerbaAntePenUltimo.Clear()
                mskcdCNAE.Clear()
            End If

            vlRecordset.Close()
        End If
    End Sub

    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Form)
            ' Lets pending UI messages run before the database read, then restores the default
            ' pointer once loading is done.
            VB.VB6Methods.DoEvents6()
            Leitura()
            VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' These four masked inputs map one-to-one onto the table's four columns. The button bar
    ''' supplies the Grava, Exclui and Limpa actions, and its Menu is what the authorization checks
    ''' test.
    ''' </summary>
    Public WithEvents mskcdVerbaUltimo As ISUMask
    Public WithEvents mskcdVerbaPenUltimo As ISUMask
    Public WithEvents mskcdVerbaAntePenUltimo As ISUMask
    Public WithEvents mskcdCNAE As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar

#Region " Métodos Formularios "

    ''' <summary>
    ''' Runs the verba validation only after focus has really moved elsewhere. If the field is still
    ''' the form's active control, the handler returns at once.
    ''' </summary>
    Public Sub mskcdVerbaUltimo_Leave()
        Dim tabVerba As VB.DAORecordset

        Try
            If Form.ActiveControl6 Is mskcdVerbaUltimo Then
                Exit Sub
            End If

            ' The values "0" and "" skip validation, but any other text goes through Val. For
            ' example, "12a" looks up cdverba = 12, and "00" passes this check and looks up
            ' cdverba = 0.
            If Not (mskcdVerbaUltimo.Text = "0") And Not (mskcdVerbaUltimo.Text = "") Then
                ' Seleciona a Verba
                glbSQL = "Select * from verba where cdverba = " & Val(mskcdVerbaUltimo.Text)

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, nsAdd, glbPlataforma, tabVerba) Then
                    ' When the code is not found, the user gets a warning and is returned to the
                    ' field, and the description is not changed.
                    If tabVerba.EOF Then
                        SULibrary.supSMsgBox("Verba não Cadastrada.", 48)
                        SULibrary.supVoltaCampo(mskcdVerbaUltimo)
                        Exit Sub
                    End If
                    ' Preenche a Descrição
                    mskcdVerbaUltimo.Description = tabVerba("dsVerba").Value

                    tabVerba.Close()
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the globals that supConsultaTabela reads: the connection, the title, four column
    ''' widths, the fields to show, the column headings and cdVerba as the return column. They must
    ''' be set before the call. The three lookup handlers are identical except for their target
    ''' field, so any change must be made in all three.
    ''' </summary>
    Public Sub mskcdVerbaUltimo_ButtonClick()

        Try

            VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Verba"
            glbTamanhoColunas = "7 45 5 5"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] @[dsVerba] [tpcategoria] [tpreferencia]"
            glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.]"
            glbRetorno = "cdVerba"

            glbSQL = "SELECT * FROM Verba "
            glbSQL = glbSQL & " ORDER BY cdVerba"
            SULibrary.supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was picked. Otherwise the code goes into the
            ' field and a TAB moves focus on, so the Leave handler can validate it and fill in the
            ' description.
            If glbItemSelect <> "" Then
                mskcdVerbaUltimo.Text = CType(glbItemSelect, String)
                SendKeys("{TAB}", False)
            End If
            VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same validation as for the last-salary verba, applied to the second-to-last salary field.
    ''' </summary>
    Public Sub mskcdVerbaPenUltimo_Leave()
        Dim tabVerba As VB.DAORecordset

        Try
            If Form.ActiveControl6 Is mskcdVerbaPenUltimo Then
                Exit Sub
            End If

            If Not (mskcdVerbaPenUltimo.Text = "0") And Not (mskcdVerbaPenUltimo.Text = "") Then
                ' Seleciona a Verba
                glbSQL = "Select * from verba where cdverba = " & Val(mskcdVerbaPenUltimo.Text)

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, nsAdd, glbPlataforma, tabVerba) Then
                    If tabVerba.EOF Then
                        SULibrary.supSMsgBox("Verba não Cadastrada.", 48)
                        SULibrary.supVoltaCampo(mskcdVerbaPenUltimo)
                        Exit Sub
                    End If
                    ' Preenche a Descrição
                    mskcdVerbaPenUltimo.Description = tabVerba("dsVerba").Value

                    tabVerba.Close()
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as the last-salary button, but the result goes into the second-to-last salary
    ''' field.
    ''' </summary>
    Public Sub mskcdVerbaPenUltimo_ButtonClick()

        Try

            VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Verba"
            glbTamanhoColunas = "7 45 5 5"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] @[dsVerba] [tpcategoria] [tpreferencia]"
            glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.]"
            glbRetorno = "cdVerba"

            glbSQL = "SELECT * FROM Verba "
            glbSQL = glbSQL & " ORDER BY cdVerba"
            SULibrary.supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdVerbaPenUltimo.Text = CType(glbItemSelect, String)
                SendKeys("{TAB}", False)
            End If
            VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same validation as for the last-salary verba, applied to the third-to-last salary field.
    ''' </summary>
    Public Sub mskcdVerbaAntePenUltimo_Leave()
        Dim tabVerba As VB.DAORecordset

        Try
            If Form.ActiveControl6 Is mskcdVerbaAntePenUltimo Then
                Exit Sub
            End If

            If Not (mskcdVerbaAntePenUltimo.Text = "0") And Not (mskcdVerbaAntePenUltimo.Text = "") Then
                ' Seleciona a Verba
                glbSQL = "Select * from verba where cdverba = " & Val(mskcdVerbaAntePenUltimo.Text)

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, nsAdd, glbPlataforma, tabVerba) Then
                    If tabVerba.EOF Then
                        SULibrary.supSMsgBox("Verba não Cadastrada.", 48)
                        SULibrary.supVoltaCampo(mskcdVerbaAntePenUltimo)
                        Exit Sub
                    End If
                    ' Preenche a Descrição
                    mskcdVerbaAntePenUltimo.Description = tabVerba("dsVerba").Value

                    tabVerba.Close()
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as the last-salary button, but the result goes into the third-to-last salary
    ''' field.
    ''' </summary>
    Public Sub mskcdVerbaAntePenUltimo_ButtonClick()

        Try

            VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Verba"
            glbTamanhoColunas = "7 45 5 5"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] @[dsVerba] [tpcategoria] [tpreferencia]"
            glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.]"
            glbRetorno = "cdVerba"

            glbSQL = "SELECT * FROM Verba "
            glbSQL = glbSQL & " ORDER BY cdVerba"
            SULibrary.supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdVerbaAntePenUltimo.Text = CType(glbItemSelect, String)
                SendKeys("{TAB}", False)
            End If
            VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Exclui()
        On Error GoTo TrataErro
        VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbHourglass

        ' Confirmation comes before the authorization check. The DELETE has no WHERE clause, so it
        ' removes every row in the table.
        If supFMsgBox("Confirma a exclusão?", 36, 0) = 6 Then

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            supBeginTrans()

            glbSQL = "DELETE from InstalacaoSeguroDesemprego"
            ' If the delete fails, the transaction is rolled back and the method returns without
            ' calling Leitura.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, nsDelete, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            supCommitTrans()

        End If

        VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbDefault
        ' Rereads the table after the action. Following a successful delete this clears the
        ' fields; if the user declined, the stored values are reloaded.
        Leitura()
        Exit Sub

TrataErro:
        VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbDefault

        ' When supVerificaErro returns 1, Resume runs the failing statement again. When it returns
        ' 2, the form is cleared. Any other result simply ends the method.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub

    Public Sub sbbButtonBar_Grava()
        Dim vlRecordset As VB.DAORecordset


        ' Authorization is checked before the hourglass pointer is set and before the error
        ' handler is active.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo TrataErro

        glbSQL = "Select * from InstalacaoSeguroDesemprego"
        ' The existing rows are read only to decide whether to insert or update.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, nsAdd, glbPlataforma, vlRecordset) Then
            Exit Sub
        End If


        supBeginTrans()

        ' An empty table gets an INSERT. Each field goes through Val, so a blank field is stored
        ' as 0. For example, fields "15", "", "3" and "2" produce VALUES (15, 0, 3, 2).
        If vlRecordset.EOF Then

            ' Contabiliza inserção
            glbSQL = "INSERT INTO InstalacaoSeguroDesemprego ("
            glbSQL = glbSQL & "cdVerbaUltimoSalario, "
            glbSQL = glbSQL & "cdVerbaPenUltimoSalario, "
            glbSQL = glbSQL & "cdVerbaAntePenUltimoSalario, "
            glbSQL = glbSQL & "InTamanhoCNAE) "
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & Val(mskcdVerbaUltimo.Text)
            glbSQL = glbSQL & ", " & Val(mskcdVerbaPenUltimo.Text)
            glbSQL = glbSQL & ", " & Val(mskcdVerbaAntePenUltimo.Text)
            glbSQL = glbSQL & ", " & Val(mskcdCNAE.Text)
            glbSQL = glbSQL & ")"
        Else
            ' Atualiza contabilizações

            glbSQL = "UPDATE InstalacaoSeguroDesemprego SET "
            glbSQL = glbSQL & " cdVerbaUltimoSalario = " & Val(mskcdVerbaUltimo.Text)
            glbSQL = glbSQL & ", cdVerbaPenUltimoSalario = " & Val(mskcdVerbaPenUltimo.Text)
            glbSQL = glbSQL & ", cdVerbaAntePenUltimoSalario = " & Val(mskcdVerbaAntePenUltimo.Text)
            glbSQL = glbSQL & ", InTamanhoCNAE = " & Val(mskcdCNAE.Text)

        End If

        ' The INSERT or UPDATE runs inside the transaction opened above. A failure rolls it back.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, nsDelete, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        supCommitTrans()

        vlRecordset.Close()

        ' After a successful save the form is cleared instead of being reread.
        supLimpaForm(Form)

        VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        VB.VB6Methods.Screen6.MousePointer = VB.VBRUN.MousePointerConstants.vbDefault

        ' Same retry-or-clear handling as in Exclui.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' Discards any unsaved edits by reloading the stored record into the fields.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
