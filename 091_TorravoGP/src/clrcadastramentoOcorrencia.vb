' Maintains the CNABOcorrenciasArquivoRetorno table, whose rows are keyed by a numeric cdNota and
' a text cdOcorrencia and carry a description in dsOcorrencia. The user fills mskCodigo and
' mskOcorrencia by typing or through the lookup in mskOcorrencia_ButtonClick. Leitura then locks
' both keys and loads the matching row through TestaLido. Grava inserts or updates the row and
' Exclui deletes it, each inside a transaction, and both clear the form when they succeed. Every
' query is built in the shared global glbSQL and run through supCreateRecordset, using either the
' named database or the ODBC connection depending on glbPlataforma.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class clrcadastramentoOcorrencia
    Inherits SUControlador

    ''' <summary>
    ''' Set to True in Form_Load and reset by the first Form_Paint, so supLimpaForm runs exactly
    ''' once after the form is first drawn.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Cleared before a lookup, left at 0 when Leitura finds no row, and made nonzero by TestaLido;
    ''' True stored in a Short becomes -1.
    ''' </summary>
    Private locTopicoExiste As Short
    Private x As Short
    ''' <summary>
    ''' Opened by Leitura and read by TestaLido; Leitura closes it on both the found and the
    ''' not-found paths.
    ''' </summary>
    Private snpWk As DAORecordset
    Private LocAlfa As String

    ''' <summary>
    ''' Configures the generic lookup through globals before calling supConsultaTabela: column
    ''' names, widths and headings are space-separated lists in matching order. For example, with
    ''' mskCodigo "12" the query becomes "SELECT * FROM CNABOcorrenciasArquivoRetorno where cdNota =
    ''' 12 ORDER BY dsOcorrencia".
    ''' </summary>
    Public Sub mskOcorrencia_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Forma Ingresso"
            glbNomeTabela = "CNABOcorrenciasArquivoRetorno"
            glbCampo = "cdNota cdOcorrencia dsOcorrencia "
            glbTamanhoColunas = "5 13 70"
            glbNomeColunas = "[Nota] [Ocorrência] [Descrição]"
            glbRetorno = "cdNota cdOcorrencia"
            glbSQL = "SELECT * FROM CNABOcorrenciasArquivoRetorno"
            ' Val yields 0 for empty or non-numeric text, so in that case the lookup lists every
            ' nota.
            If Val(mskCodigo.Text) > 0 Then
                glbSQL = glbSQL & " where cdNota = " & Val(mskCodigo.Text)
            End If
            glbSQL = glbSQL & " ORDER BY dsOcorrencia"
            ' Exactly one of the name/connect pair is filled, which tells the lookup whether to
            ' open the local database (platform 1) or the ODBC connection.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela()
            ' An empty selection means the lookup was cancelled, so focus returns to the code.
            ' Otherwise mskCodigo takes supRetiraRetorno's result before glbItemSelect is copied
            ' into mskOcorrencia, in the same order that glbRetorno lists the keys.
            If glbItemSelect <> "" Then
                mskCodigo.Text = supRetiraRetorno()
                mskOcorrencia.Text = glbItemSelect
                Leitura()
            Else
                supVoltaCampo(mskCodigo)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Both keys must be filled before a read. A missing code sends focus to mskCodigo before the
    ''' ocorrencia is checked.
    ''' </summary>
    Public Sub mskOcorrencia_Leave()
        Try
            If Not supValidaCampo(mskOcorrencia) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskCodigo) Then
                supVoltaCampo(mskCodigo)
                Exit Sub
            End If
            If Not supCampoPreenchido(mskOcorrencia) Then
                supVoltaCampo(mskOcorrencia)
                Exit Sub
            End If
            locTopicoExiste = 0
            Leitura()
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the row only when both keys are filled, the code is above zero, the user confirms
    ''' and the menu authorizes "Exclui". The DELETE runs in a transaction that is rolled back if
    ''' supCreateRecordset fails.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim locMensagem As String = ""
        If Not supCampoPreenchido(mskCodigo) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskOcorrencia) Then
            Exit Sub
        End If
        If Val(mskCodigo.Text) > 0 Then
            locMensagem = "M0002 - Confirma a exclusão?"
            If supFMsgBox(locMensagem, vbYesNo + vbQuestion) = vbYes Then
                On Error GoTo trata_salvar_erro
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                supBeginTrans()
                glbSQL = "DELETE FROM  CNABOcorrenciasArquivoRetorno"
                glbSQL &= " WHERE cdOcorrencia = """ & supDuplicaAspas(mskOcorrencia.Text) & """"
                glbSQL &= "   AND cdNota = " & Val(mskCodigo.Text)
                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDAO_TIPO_SNAPSHOT, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                ' The log text uses the key values exactly as typed.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC CADATRAMENTOOCORRENCIACNAB-cdNota:" & mskCodigo.Text & ", cdOcorrencia:" & mskOcorrencia.Text)
                supCommitTrans()
                supLimpaForm(Form)
                Exit Sub
' A supVerificaErro result of 1 retries the failing statement, and 2 leaves the form untouched.
' Any other result clears the form.
trata_salvar_erro:
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Select Case supVerificaErro(Err)
                    Case 1
                        Resume
                    Case 2
                        Exit Sub
                End Select
                supLimpaForm(Form)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Upsert: after the permission and required-field checks, a TOP 1 select inside the
    ''' transaction decides between INSERT (no row found) and UPDATE. The UPDATE changes only
    ''' dsOcorrencia. The ocorrencia is written trimmed and upper-cased, so " ab" is stored as "AB".
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locIncluindo As Short
        If Not supPermiteGravacao(Form, False, True) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskCodigo) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(txtDs) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskOcorrencia) Then
            Exit Sub
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo trata_salvar_erro
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        supBeginTrans()
        glbSQL = "SELECT TOP 1 * FROM CNABOcorrenciasArquivoRetorno "
        glbSQL &= " WHERE cdOcorrencia = """ & supDuplicaAspas(mskOcorrencia.Text) & """"
        glbSQL &= "   AND cdNota = " & Val(mskCodigo.Text)
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDAO_TIPO_DYNASET, glbPlataforma, snpWork) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If snpWork.EOF Then
            glbSQL = "INSERT INTO CNABOcorrenciasArquivoRetorno ("
            glbSQL &= "cdNota, "
            glbSQL &= "cdOcorrencia, "
            glbSQL &= "dsOcorrencia) VALUES ("

            glbSQL &= Val(mskCodigo.Text) & ", "
            glbSQL &= """" & supDuplicaAspas(Trim(UCase(mskOcorrencia.Text))) & """, "
            glbSQL &= """" & supDuplicaAspas(Trim(txtDs.Text)) & """)"
            ' 0 marks an insert and -1 an update; the log prefix ("INC" or "ALT") is chosen from
            ' this value.
            locIncluindo = 0
        Else
            glbSQL = "UPDATE CNABOcorrenciasArquivoRetorno SET "
            glbSQL &= "dsOcorrencia = """ & supDuplicaAspas(Trim(txtDs.Text)) & """"
            glbSQL &= " WHERE cdNota = " & Val(mskCodigo.Text)
            glbSQL &= " and cdOcorrencia = """ & supDuplicaAspas(Trim(UCase(mskOcorrencia.Text))) & """"
            locIncluindo = -1
        End If
        ' The existence recordset is closed before the write statement runs. That statement is
        ' sent without an output recordset, because it returns no rows.
        snpWork.Close()
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDAO_TIPO_SNAPSHOT, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        supLogAtualizacao(sbbButtonBar.Menu, If(locIncluindo = -1, "ALT", "INC") & " CADATRAMENTOOCORRENCIACNAB-cdNota:" & mskCodigo.Text & ", cdOcorrencia:" & mskOcorrencia.Text)
        supCommitTrans()
        supLimpaForm(Form)
        Exit Sub
' Result 1 retries the failing statement, and 2 clears the form. Any other result leaves the sub
' without clearing.
trata_salvar_erro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Prints every row ordered by nota and ocorrencia, showing the nota only on the first line of
    ''' each group. A blank 132-character line is printed first, but only when rows exist.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim locImprimeLinha As String = ""
        Dim locNota As Short
        Try
            locNota = 0
            If supInicializaRelatorio(240, "<@" & glbNomeEmpresa & "@>" & "<@Notas e Ocorrências Retorno CNAB@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy") & "@>" & "<@Nota  Ocorrência  Descrição@>") Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                glbSQL = "Select * from CNABOcorrenciasArquivoRetorno "
                glbSQL &= " order by cdNota, cdOcorrencia"
                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDAO_TIPO_DYNASET, glbPlataforma, snpWork) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                locImprimeLinha = Space(132)
                If Not snpWork.EOF Then
                    supImprimeLinha(locImprimeLinha)
                End If
                Do While Not snpWork.EOF
                    ' locNota starts at 0, so the first row always prints its nota. For nota 7
                    ' with two rows, the lines start with "007   " and then with six spaces.
                    If locNota = 0 Or locNota <> snpWork("cdNota").Value Then
                        locNota = snpWork("cdNota").Value
                        ' "000" zero-pads (7 becomes "007") and "@@@" keeps the value in three
                        ' columns; the three extra spaces make the prefix six characters wide, the
                        ' same as Space(6).
                        locImprimeLinha = VB6Methods.Format6(VB6Methods.Format6(snpWork("cdNota").Value, "000"), "@@@") & Space(3)
                    Else
                        locImprimeLinha = Space(6)
                    End If

                    ' The ocorrencia is cut to 4 characters and padded back to 4, and 8 spaces
                    ' follow. Each description therefore starts after 18 characters and is cut or
                    ' padded to 70.
                    locImprimeLinha &= Mid(Trim(snpWork("cdOcorrencia").Value), 1, 4) & Space(4 - VB6Methods.Len6(Mid(Trim(snpWork("cdOcorrencia").Value), 1, 4)))
                    locImprimeLinha &= Space(8) & Mid(Trim(snpWork("dsOcorrencia").Value), 1, 70) & Space(70 - VB6Methods.Len6(Mid(Trim(snpWork("dsOcorrencia").Value), 1, 70)))

                    supImprimeLinha(locImprimeLinha)
                    snpWork.MoveNext()
                Loop
                snpWork.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
            ' Runs even when supInicializaRelatorio returned False.
            supFinalizaRelatorio()
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Clears via Limpa_form and then focuses the first empty key. After a loaded record is
    ''' cleared, the code survives and focus goes to the ocorrencia.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Limpa_form()
            If mskCodigo.Text = "" Then
                supVoltaCampo(mskCodigo)
            Else
                If mskOcorrencia.Text = "" Then
                    supVoltaCampo(mskOcorrencia)
                End If
            End If
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            LocAlfa = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            ajustaPropriedadesPadrao(Form)
            ' Makes the first Form_Paint call supLimpaForm.
            locPrimeiraVez = True
            Limpa_form()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err)
        End Try

    End Sub

    Public Sub Form_Paint()
        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Form)
            End If
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Returns at once without touching Cancel, so the unload always goes ahead.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo trata_erros
        Exit Sub
trata_erros:
        Resume Next

    End Sub

    ''' <summary>
    ''' Enables Grava according to permission and locks both keys before querying, so a key that is
    ''' not found stays locked and ready for inclusion. Only a found row fills the fields, enables
    ''' Exclui according to permission and moves focus to the description.
    ''' </summary>
    Private Sub Leitura()
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        mskCodigo.Enabled = False
        mskOcorrencia.Enabled = False
        txtDs.Clear()
        glbSQL = "SELECT * FROM CNABOcorrenciasArquivoRetorno"
        glbSQL &= " where cdOcorrencia = """ & supDuplicaAspas(mskOcorrencia.Text) & """"
        glbSQL &= "   AND cdNota = " & Val(mskCodigo.Text)

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDAO_TIPO_DYNASET, glbPlataforma, snpWk) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If snpWk.EOF Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        End If
        TestaLido()
        snpWk.Close()
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        supVoltaCampo(txtDs)
        VB6Methods.DoEvents6()
    End Sub

    ''' <summary>
    ''' The code is cleared only when the ocorrencia is already empty. The first clear therefore
    ''' keeps the nota, and a second clear removes it as well. Both keys are unlocked and Grava and
    ''' Exclui are disabled until the next Leitura.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            If mskOcorrencia.Text = "" Then
                mskCodigo.Clear()
            End If
            txtDs.Clear()
            mskOcorrencia.Clear()
            mskCodigo.Enabled = True
            mskOcorrencia.Enabled = True
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskCodigo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
            End Select
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Empty, zero or non-numeric codes are rejected with message M0001, and focus returns to the
    ''' field.
    ''' </summary>
    Public Sub mskCodigo_Leave()
        Try
            If Not supValidaCampo(mskCodigo) Then
                Exit Sub
            End If
            If Val(mskCodigo.Text) = 0 Then
                supSMsgBox("M0001 - Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(mskCodigo)
            End If
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Private Sub sequencia()
        glbSQL = "SELECT MAX(cdNota) as Ultimo FROM CNABOcorrenciasArquivoRetorno "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDAO_TIPO_DYNASET, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' supCreateRecordset was given no output recordset here, so the result is read from
        ' glbSnapShot. MAX over no rows returns Null, which is why "1" is used as the default.
        If Not IsNull(glbSnapShot("Ultimo").Value) Then
            mskCodigo.Text = glbSnapShot("Ultimo").Value
        Else
            mskCodigo.Text = "1"
        End If
        glbSnapShot.Close()
        glbSQL = "SELECT MAX(cdOcorrencia) as Ultimo FROM CNABOcorrenciasArquivoRetorno where cdNota = " & mskCodigo.Text
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDAO_TIPO_DYNASET, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not IsNull(glbSnapShot("Ultimo").Value) Then
            mskCodigo.Text = glbSnapShot("Ultimo").Value + 1
        Else
            mskCodigo.Text = "1"
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Copies the current row of snpWk into the controls, clearing a control when its column is
    ''' Null or blank. It must run while snpWk is open and positioned on a row.
    ''' </summary>
    Private Sub TestaLido()
        mskCodigo.Text = snpWk("cdNota").Value
        If IsNullOrSpace(snpWk("dsOcorrencia").Value) Then
            txtDs.Clear()
        Else
            txtDs.Text = snpWk("dsOcorrencia").Value
        End If
        If IsNullOrSpace(snpWk("cdOcorrencia").Value) Then
            mskOcorrencia.Clear()
        Else
            mskOcorrencia.Text = snpWk("cdOcorrencia").Value
        End If
        locTopicoExiste = True
    End Sub

    ''' <summary>
    ''' Runs field validation only; leaving the description triggers no read or write.
    ''' </summary>
    Public Sub txtDs_Leave()
        Try
            If Not supValidaCampo(txtDs) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtDs) Then
                Exit Sub
            End If
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub


#Region "Auto generated code"
    ''' <summary>
    ''' Passes the form to the base controller, which the sup* helpers use through Form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
        LocAlfa = ""
    End Sub

    Public WithEvents mskOcorrencia As ISUMask
    Public WithEvents mskCodigo As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txtDs As ISUMask
#End Region

End Class
