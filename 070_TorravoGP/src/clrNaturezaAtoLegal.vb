' Runs a maintenance screen for the NaturezaDocumentoLegal table, with a numeric code in mskcd and
' a description in txtDs. The navigation buttons each query a neighbouring row by code, copy it
' into the fields through TestaLido, lock the code field and reset the button bar. Grava looks the
' code up first, then issues an INSERT or an UPDATE inside a transaction and logs it. Exclui
' refuses when DocumentoLegal still uses the code. Limpa_form followed by sequencia returns the
' screen to new-record mode with MAX+1 proposed as the next code.
Imports SULibrary
Imports VBLibrary

Public Class clrNaturezaAtoLegal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Used as a flag: Form_Load stores True (-1 in an Int16) and Form_Paint resets it to 0, so
    ''' supLimpaForm runs only on the first paint after load.
    ''' </summary>
    Private glfPrimeiraVez As Int16

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub cmdAnterior_Click()
        Try
            ' Acts only when this button holds focus; when another control is active, the handler
            ' does nothing.
            If Form.ActiveControl6 IsNot cmdAnterior Then Exit Sub

            ' Disabled while the query runs so a second click cannot start another lookup; the
            ' outer Finally re-enables it, even after an Exit Sub.
            cmdAnterior.Enabled = False

            Dim rs As VBLibrary.DAORecordset

            ' The previous record is the largest code below the current one. With codes 3, 5 and 9
            ' and mskcd showing 9, the subquery returns 5. Val turns an empty field into 0, so
            ' only codes below 0 could match.
            If Not supCreateRecordset(String.Format("SELECT *
                FROM NaturezaDocumentoLegal
                WHERE cdNaturezaDocumentoLegal IN (
                    SELECT max(cdNaturezaDocumentoLegal)
                	FROM NaturezaDocumentoLegal
                	WHERE cdNaturezaDocumentoLegal < {0})", Val(mskcd.Text)) _
                                  , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                                  , TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then Exit Sub

            Try
                ' There is no earlier row, so focus returns to whichever field is editable and the
                ' button bar is left as it was.
                If rs.EOF Then
                    If mskcd.Enabled Then
                        supVoltaCampo(mskcd)
                    Else
                        supVoltaCampo(txtDs)
                    End If
                    Exit Sub
                End If
                TestaLido(rs)
            Finally
                rs.Close()
            End Try

            ' A row was loaded, so delete and save availability are recalculated and the key is
            ' locked; only the description stays editable.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            cmdAnterior.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the shared lookup dialog through global variables before calling supConsultaTabela.
    ''' Afterwards glbItemSelect holds the chosen code, or is empty when nothing was picked.
    ''' </summary>
    Public Sub mskcd_ButtonClick()
        Try
            VB6Methods.DoEvents6()

            glbTituloConsulta = "Natureza DocumentoLegal"
            glbNomeTabela = "NaturezaDocumentoLegal"
            glbCampo = "[cdNaturezaDocumentoLegal][dsNaturezaDocumentoLegal]"
            ' The widths and header names pair, in order, with the two columns listed in glbCampo.
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdNaturezaDocumentoLegal"

            glbSQL = "SELECT * FROM NaturezaDocumentoLegal"
            glbSQL += " ORDER BY cdNaturezaDocumentoLegal"

            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcd.Text = CStr(glbItemSelect)
                ' Loads the picked code through the same path used when the user leaves the code
                ' field.
                Leitura()
            Else
                supVoltaCampo(mskcd)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletion runs in this order: reference check, confirmation, authorization, then the DELETE
    ''' inside a transaction. The outer Finally clears the form on every exit, including refusal,
    ''' cancel and error.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            Dim snpTemp As VBLibrary.DAORecordset
            Dim strSQL As String = String.Format("SELECT cdNaturezaDocumentoLegal
                FROM DocumentoLegal
                WHERE cdNaturezaDocumentoLegal = {0}", Val(mskcd.Text))

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpTemp) Then Exit Sub
            Try
                ' Any DocumentoLegal row that carries this code blocks the deletion.
                If Not snpTemp.EOF Then
                    supSMsgBox("Exclusão não permitida! Registro é utilizado no Documento Legal.", vbExclamation)
                    Exit Sub
                End If
            Finally
                snpTemp.Close()
            End Try
            If supFMsgBox("Confirma a exclusão?", vbQuestion + vbYesNo, 0) = vbNo Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            strSQL = String.Format("DELETE
                FROM NaturezaDocumentoLegal
                WHERE cdNaturezaDocumentoLegal = {0}", Val(mskcd.Text))

            ' A False return rolls back and leaves quietly. An exception rolls back and is
            ' rethrown, so the outer Catch reports it.
            supBeginTrans()
            Try
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                , TipoRecordset.Alteração_ou_Criação, glbPlataforma) Then

                    supRollback()
                    Exit Sub
                End If
                ' Logged before the commit, so an exception raised while logging also rolls back
                ' the delete.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC Natureza Documento Legal:" & mskcd.Text)
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            supLimpaForm(Form)
        End Try
    End Sub

    ''' <summary>
    ''' Save requires, in this order: save permission, a filled code, a filled description and
    ''' authorization. Only then does it decide between insert and update.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            If Not supPermiteGravacao(Form, False, True) Then Exit Sub
            If Not supCampoPreenchido(mskcd) Then Exit Sub
            If Not supCampoPreenchido(txtDs) Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Dim rs As VBLibrary.DAORecordset
            Dim CriaAltera As Int16
            Dim strSQL As String

            strSQL = String.Format("SELECT TOP 1 *
                FROM NaturezaDocumentoLegal
                WHERE cdNaturezaDocumentoLegal = {0}", Val(mskcd.Text))

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then Exit Sub

            Try
                ' No row with this code means a new record, so an INSERT is built. Otherwise only
                ' the description is updated, and the key never changes.
                If rs.EOF Then

                    ' The code goes in through Val, so "12a" is stored as 12. The description
                    ' passes through supDuplicaAspas and is placed between double quotes.
                    strSQL = String.Format("INSERT INTO NaturezaDocumentoLegal 
                        (
                        	cdNaturezaDocumentoLegal
                        	,dsNaturezaDocumentoLegal	
                        )
                        VALUES 
                        (
                        	{0}
                        	,""{1}""
                        )", Val(mskcd.Text), supDuplicaAspas(txtDs.Text))
                    ' 0 marks an insert; the If in the log line treats 0 as False and writes
                    ' "INC".
                    CriaAltera = 0
                Else
                    strSQL = String.Format("UPDATE NaturezaDocumentoLegal
                        SET dsNaturezaDocumentoLegal = ""{0}""
                        WHERE cdNaturezaDocumentoLegal = {1}", supDuplicaAspas(txtDs.Text), Val(mskcd.Text))

                    ' -1 is nonzero, so the log line writes "ALT" for updates.
                    CriaAltera = -1
                End If
            Finally
                rs.Close()
            End Try

            supBeginTrans()
            Try
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração_ou_Criação, glbPlataforma) Then

                    supRollback()
                    Exit Sub

                End If
                supLogAtualizacao(sbbButtonBar.Menu, If(CriaAltera, "ALT", "INC") & " Natureza do Documento Legal:" & mskcd.Text)

                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            ' Cleared only after a successful commit. A failed statement or an exception leaves
            ' the entries on screen.
            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the fields and proposes the next free code, as Form_Load does.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcd)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest code. With an empty table, EOF leaves the screen unchanged.
    ''' </summary>
    Public Sub cmdPrimeiro_Click()
        Try
            Dim rs As VBLibrary.DAORecordset

            If Form.ActiveControl6 IsNot cmdPrimeiro Then Exit Sub

            cmdPrimeiro.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 *
                FROM NaturezaDocumentoLegal
                ORDER BY cdNaturezaDocumentoLegal", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                                  , TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then Exit Sub

            Try
                If rs.EOF Then
                    Exit Sub
                End If
                TestaLido(rs)
            Finally
                rs.Close()
            End Try

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            cmdPrimeiro.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' The next record is the smallest code above the current one. With codes 3, 5 and 9 and mskcd
    ''' showing 5, this loads 9. At the last row, EOF only moves focus.
    ''' </summary>
    Public Sub cmdProximo_Click()
        Try
            Dim rs As VBLibrary.DAORecordset

            If Form.ActiveControl6 IsNot cmdProximo Then Exit Sub

            cmdProximo.Enabled = False

            If Not supCreateRecordset(String.Format("SELECT TOP 1 *
                FROM NaturezaDocumentoLegal
                WHERE cdNaturezaDocumentoLegal > {0}
                ORDER BY cdNaturezaDocumentoLegal", Val(mskcd.Text) _
                                  ), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                                  , TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then Exit Sub

            Try
                If rs.EOF Then
                    If mskcd.Enabled Then
                        supVoltaCampo(mskcd)
                    Else
                        supVoltaCampo(txtDs)
                    End If
                    Exit Sub
                End If
                TestaLido(rs)
            Finally
                rs.Close()
            End Try

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            cmdProximo.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Loads the highest code by sorting descending and taking the first row.
    ''' </summary>
    Public Sub cmdUltimo_Click()
        Try
            Dim rs As VBLibrary.DAORecordset

            If Form.ActiveControl6 IsNot cmdUltimo Then Exit Sub

            cmdUltimo.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 *
                FROM NaturezaDocumentoLegal
                ORDER BY cdNaturezaDocumentoLegal DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                                  , TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then Exit Sub

            Try
                If rs.EOF Then
                    Exit Sub
                End If
                TestaLido(rs)
            Finally
                rs.Close()
            End Try

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            cmdUltimo.Enabled = True
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            ' Set before the first paint so Form_Paint can perform its one-time clear.
            glfPrimeiraVez = True
            Limpa_form()
            sequencia()

            ' Restores the normal mouse pointer once loading is finished.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            ' True only on the first paint after Form_Load; later repaints skip the clear.
            If glfPrimeiraVez Then
                glfPrimeiraVez = False
                supLimpaForm(Form)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row for the typed or picked code. The code is locked and the description emptied
    ''' before the query. When the code is not found, the form stays in new-record mode: the code is
    ''' locked, the description is empty and Exclui stays off. Saving from there inserts.
    ''' </summary>
    Private Sub Leitura()
        Dim snpTemp As VBLibrary.DAORecordset
        Dim strSQL As String

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        mskcd.Enabled = False
        txtDs.Clear()

        strSQL = String.Format("SELECT *
            FROM NaturezaDocumentoLegal
            WHERE cdNaturezaDocumentoLegal = {0}", Val(mskcd.Text))

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpTemp) Then Exit Sub

        Try
            If snpTemp.EOF Then
                Exit Sub
            End If
            TestaLido(snpTemp)
        Finally
            snpTemp.Close()
        End Try

        ' Exclui is enabled only after an existing row has been read.
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        supVoltaCampo(txtDs)
        ' Lets pending UI messages run before control returns to the caller.
        VB6Methods.DoEvents6()

    End Sub

    ''' <summary>
    ''' Puts the screen into new-record mode: both fields emptied, the code editable again, and Save
    ''' and Delete off until a code is read.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcd.Clear()
            txtDs.Clear()
            mskcd.Enabled = True
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcd_Leave()
        Try
            ' Reads the record only after supValidaCampo passes and the code is filled. An empty
            ' code sends focus back to the field.
            If Not supValidaCampo(mskcd) Then Exit Sub
            If Not supCampoPreenchido(mskcd) Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the next code as MAX+1. If the highest code is 9, the field gets 10. On an empty
    ''' table MAX is Null, so it gets "1".
    ''' </summary>
    Private Sub sequencia()
        Dim rs As VBLibrary.DAORecordset

        If Not supCreateRecordset("SELECT 
            	MAX(cdNaturezaDocumentoLegal) AS Ultimo
            FROM NaturezaDocumentoLegal", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC _
                              , TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then Exit Sub

        Try
            If Not IsNull(rs("Ultimo").Value) Then
                mskcd.Text = rs("Ultimo").Value + 1
            Else
                mskcd.Text = "1"
            End If
        Finally
            rs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current row into the fields. A Null or blank description clears txtDs instead of
    ''' assigning the value.
    ''' </summary>
    Private Sub TestaLido(snpTemp As VBLibrary.DAORecordset)
        mskcd.Text = snpTemp("cdNaturezaDocumentoLegal").Value

        If IsNullOrSpace(snpTemp("dsNaturezaDocumentoLegal").Value) Then
            txtDs.Clear()
        Else
            txtDs.Text = snpTemp("dsNaturezaDocumentoLegal").Value
        End If

    End Sub

    ''' <summary>
    ''' Runs only the validation and filled-field checks; a failure just ends the handler without
    ''' moving focus.
    ''' </summary>
    Public Sub txtDs_Leave()
        Try
            If Not supValidaCampo(txtDs) Then Exit Sub

            If Not supCampoPreenchido(txtDs) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Controls handled by this class; their Click, ButtonClick and Leave handlers are the public
    ''' methods above.
    ''' </summary>
    Public WithEvents cmdAnterior As SUControls.ISUCommandButton
    Public WithEvents mskcd As SUControls.ISUMask
    Public WithEvents txtDs As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiro As SUControls.ISUCommandButton
    Public WithEvents cmdProximo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimo As SUControls.ISUCommandButton

#End Region

End Class
