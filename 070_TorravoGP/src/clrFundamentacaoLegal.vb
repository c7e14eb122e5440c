' Maintains the FundamentacaoLegal table one row at a time: an integer code and a description,
' edited on a form passed to the base controller. Typing a code and leaving the field, or picking
' one from the lookup, calls Leitura, which either loads the stored description or sets
' glfInIncluir to mark the code as new. The four navigation buttons load neighbouring rows in code
' order and reset that flag. Grava then runs an INSERT or UPDATE depending on the flag, and Exclui
' deletes only when no DocumentoLegal row uses the code. Form_Load and Limpa clear the form and
' propose the next free code through sequencia.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUFORMS
Imports SULibrary.modSUPRINT

Public Class clrFundamentacaoLegal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds the insert/update mode shared by Leitura, the navigation handlers and Grava: nonzero
    ''' means the shown code has no stored row yet, so Grava inserts; 0 means Grava updates. It
    ''' starts at 0 and becomes -1 only in Leitura.
    ''' </summary>
    Dim glfInIncluir As Short

    ''' <summary>
    ''' Key field: while it is disabled, the form is showing a stored row (or a code already checked
    ''' by Leitura), so the key cannot be retyped.
    ''' </summary>
    Public WithEvents mskcdFundamentacaoLegal As SUControls.ISUMask
    Public WithEvents txtDsFundamentacaoLegal As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdFormaAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroForma As SUControls.ISUCommandButton
    Public WithEvents cmdProximoForma As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoForma As SUControls.ISUCommandButton

    ''' <summary>
    ''' Opens the generic table lookup. The glb* globals must all be set before supConsultaTabela
    ''' runs, because they are its only input. The space-separated field, column-name and width
    ''' lists match up by position, so the four fields take widths 8, 50, 5 and 8.
    ''' </summary>
    Public Sub mskcdFundamentacaoLegal_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Fundamentação Legal"
            glbNomeTabela = "FundamentacaoLegal"
            glbCampo = "cdFundamentacaoLegal " & "DsFundamentacaoLegal " & "DtAnoFundamentacaoLegal " & "NrFundamentacaoLegal"
            glbNomeColunas = "[Código] " & "[Descrição] " & "[Ano] " & "[Número]"
            glbTamanhoColunas = "8 50 5 8"
            glbRetorno = "cdFundamentacaoLegal"
            glbSQL = "SELECT * FROM FundamentacaoLegal ORDER BY cdFundamentacaoLegal"

            Call supConsultaTabela("", Nothing)

            ' An empty selection is treated as a cancelled lookup. This method has no Finally, so
            ' the pointer is reset here before the early exit.
            If glbItemSelect <> "" Then
                mskcdFundamentacaoLegal.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdFundamentacaoLegal)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' With a code chosen, Leitura loads the row or marks the code as new and locks the
            ' key, and focus moves on to the description.
            If mskcdFundamentacaoLegal.Text = "" Then
                supVoltaCampo(mskcdFundamentacaoLegal)
            Else
                Call Leitura()
                Call supVoltaCampo(txtDsFundamentacaoLegal)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Delete: the referencing check runs before confirmation and authorization, so the user is
    ''' never asked to confirm a delete that would be refused. CInt on non-numeric text throws, and
    ''' the outer Catch reports it.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim rstFundamentacaoLegal As DAORecordset
        Try
            If Not supPermiteExclusao(Form, False, True) Then Exit Sub
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supCreateRecordset(String.Format("SELECT cdFundamentacaoLegal" & vbCrLf & "                    FROM DocumentoLegal" & vbCrLf & "                    WHERE cdFundamentacaoLegal = {0}", CInt(mskcdFundamentacaoLegal.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Consulta, glbPlataforma, rstFundamentacaoLegal) Then Exit Sub
            ' EOF on the DocumentoLegal query means nothing references this code, which is the
            ' only branch that deletes.
            If rstFundamentacaoLegal.EOF Then
                rstFundamentacaoLegal.Close()
                If Not supConfirmaExclusao() Then Exit Sub
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
                ' The DELETE and its log entry share one transaction. A failed statement rolls
                ' back and leaves quietly, while an exception rolls back and is rethrown so the
                ' outer Catch reports it.
                Try
                    supBeginTrans()
                    If Not supCreateRecordset(String.Format("DELETE *" & vbCrLf & "                        FROM FundamentacaoLegal" & vbCrLf & "                        WHERE cdFundamentacaoLegal = {0}", CInt(mskcdFundamentacaoLegal.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC Fundamentacao:" & mskcdFundamentacaoLegal.Text)

                    supCommitTrans()
                Catch ex As Exception
                    supRollback()
                    Throw
                End Try
                ' Runs only after a successful commit; both rollback paths leave before reaching
                ' it.
                DeletaFiltroResultadoCod(0, 0, 35)

                Call supLimpaForm(Form)
            Else
                Call supSMsgBox("Existe Ato Legal cadastrado para esta Fundamentação.", vbExclamation)
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rstFundamentacaoLegal Is Nothing Then rstFundamentacaoLegal.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Previous row. The ActiveControl6 check makes the handler act only when this button really
    ''' has focus. The button is disabled during the query to block a second click. The subquery
    ''' picks the largest code below the current one: with current 7 and codes 3, 5, 9 it loads 5.
    ''' Val turns an empty field into 0, which finds nothing.
    ''' </summary>
    Public Sub cmdformaAnterior_Click()
        Dim rstFundamentacaoLegal As DAORecordset

        Try
            If Not (Form.ActiveControl6 Is cmdFormaAnterior) Then Exit Sub
            cmdFormaAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(String.Format("SELECT *" & vbCrLf & "                    FROM FundamentacaoLegal" & vbCrLf & "                    WHERE cdFundamentacaoLegal in" & vbCrLf & "                        (SELECT max(cdFundamentacaoLegal)" & vbCrLf & "                        FROM FundamentacaoLegal" & vbCrLf & "                        WHERE cdFundamentacaoLegal < {0})", CInt(Val(mskcdFundamentacaoLegal.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Consulta, glbPlataforma, rstFundamentacaoLegal) Then Exit Sub
            ' No smaller code exists, so the current row stays. Focus goes back to whichever field
            ' is still editable.
            If rstFundamentacaoLegal.EOF Then 'Está no Início
                cmdFormaAnterior.Enabled = True
                If (mskcdFundamentacaoLegal.Enabled) Then
                    supVoltaCampo(mskcdFundamentacaoLegal)
                Else
                    supVoltaCampo(txtDsFundamentacaoLegal)
                End If
                Exit Sub
            Else
                ' The loaded row is treated as existing: buttons follow the permissions and the
                ' key is locked so the UPDATE in Grava targets this code.
                mskcdFundamentacaoLegal.Text = rstFundamentacaoLegal("CdFundamentacaoLegal").Value
                txtDsFundamentacaoLegal.Text = rstFundamentacaoLegal("DsFundamentacaoLegal").Value

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True

                mskcdFundamentacaoLegal.Enabled = False
                supVoltaCampo(txtDsFundamentacaoLegal)

            End If
            cmdFormaAnterior.Enabled = True

            ' Switches Grava to update mode for the row just loaded. The EOF branch exits before
            ' this line and leaves the mode untouched.
            glfInIncluir = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rstFundamentacaoLegal Is Nothing Then rstFundamentacaoLegal.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Save: the description must be filled and the user authorized before the transaction opens.
    ''' The description is trimmed; a blank one becomes a single space, and supDuplicaAspas doubles
    ''' embedded quotes because the SQL literals are delimited by double quotes. For example, ' Lei
    ''' "A" ' is stored as Lei ""A"".
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            If Not supPermiteGravacao(Form, False, True) Then Exit Sub
            If Not supCampoPreenchido(txtDsFundamentacaoLegal) Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Dim fIncluir As Short
            Dim stSQL As String
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
            Try
                supBeginTrans()
                ' -1 from Leitura counts as true here; 0 selects the UPDATE branch. The INSERT
                ' always writes year 0 and a one-space number, since this form has no fields for
                ' them.
                If (glfInIncluir) Then 'Inclusao
                    fIncluir = 0
                    stSQL = String.Format("INSERT INTO FundamentacaoLegal (" & vbCrLf & "                            cdFundamentacaoLegal," & vbCrLf & "                            DsFundamentacaoLegal," & vbCrLf & "                            DtAnoFundamentacaoLegal," & vbCrLf & "                            nrFundamentacaoLegal)" & vbCrLf & "                        VALUES (" & vbCrLf & "                            {0}," & vbCrLf & "                            ""{1}""," & vbCrLf & "                            0," & vbCrLf & "                            ""{2}"")", Val(mskcdFundamentacaoLegal.Text), supDuplicaAspas(If(Trim(txtDsFundamentacaoLegal.Text) = "", " ", Trim(txtDsFundamentacaoLegal.Text))), supDuplicaAspas(" "))
                Else 'Alteração
                    fIncluir = -1
                    stSQL = String.Format("UPDATE FundamentacaoLegal" & vbCrLf & "                            SET DsFundamentacaoLegal = ""{0}""" & vbCrLf & "                            WHERE cdFundamentacaoLegal = {1}", supDuplicaAspas(If(Trim(txtDsFundamentacaoLegal.Text) = "", " ", Trim(txtDsFundamentacaoLegal.Text))), Val(mskcdFundamentacaoLegal.Text))
                End If
                If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                ' fIncluir only chooses the log tag: 0 gives "INC" and -1 gives "ALT".
                supLogAtualizacao(sbbButtonBar.Menu, If(fIncluir = 0, "INC", "ALT") & " Fundamentacao:" & mskcdFundamentacaoLegal.Text)

                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try
            ' Reached only after commit; the form is then cleared for the next entry.
            DeletaFiltroResultadoCod(0, 0, 35)

            Call supLimpaForm(Form)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Prints every row in code order. An empty table shows a message and prints nothing. The
    ''' column header is printed once and again whenever glbSaltouPagina reports a page break, and
    ''' the loop stops early when glbRelatorioCancelado is set.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim rstFundamentacaoLegal As DAORecordset
        Dim stLinha As String
        Try

            If Not supCreateRecordset("Select * from FundamentacaoLegal order by cdFundamentacaoLegal", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Consulta, glbPlataforma, rstFundamentacaoLegal) Then Exit Sub
            If rstFundamentacaoLegal.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
                Exit Sub
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            supParametrosConfiguracaoRelatorio("C", 0, "AlFun@@@.rel", 0, -1, 1)
            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@Relação Fundamentação Legal@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@ @>", Nothing) Then Exit Sub

            stLinha = "Código" & Space(2) & "Ano" & Space(3) & "Número" & Space(7) & "Descrição"
            supImprimeLinha(stLinha, "")
            Do While Not rstFundamentacaoLegal.EOF
                If glbRelatorioCancelado Then Exit Do
                If glbSaltouPagina Then
                    stLinha = "Código" & Space(2) & "Ano" & Space(3) & "Número" & Space(7) & "Descrição"
                    supImprimeLinha(stLinha, "")
                End If

                ' Builds a fixed-width line. The code goes into four "@" positions. The year is
                ' formatted "0000", so the 0 written by Grava prints as "0000". The number is cut
                ' to 12 characters and padded to 12, so "12" gets 10 trailing spaces. The
                ' description is cut and padded to 70 characters, which keeps the columns under
                ' the header aligned.
                glbParametro = VB6Methods.Format6(rstFundamentacaoLegal("CdFundamentacaoLegal").Value, "@@@@", 0, 0) & VB6Methods.String6(4, " ") & VB6Methods.Format6(rstFundamentacaoLegal("dtAnoFundamentacaoLegal").Value, "0000", 0, 0) & VB6Methods.String6(2, " ") & Mid(rstFundamentacaoLegal("NrFundamentacaoLegal").Value, 1, 12) & Space(12 - VB6Methods.Len6(Mid(rstFundamentacaoLegal("NrFundamentacaoLegal").Value, 1, 12))) & VB6Methods.String6(1, " ") & Mid(rstFundamentacaoLegal("DsFundamentacaoLegal").Value, 1, 70) & Space(70 - VB6Methods.Len6(Mid(rstFundamentacaoLegal("DsFundamentacaoLegal").Value, 1, 70)))
                ' The line is built in the shared glbParametro before TiraEnter is called, and the
                ' value read back from glbParametro afterwards is the one printed.
                TiraEnter()

                stLinha = glbParametro
                supImprimeLinha(stLinha, "")
                rstFundamentacaoLegal.MoveNext()
            Loop
            supFinalizaRelatorio(Nothing)

            ' After printing, the form is cleared and focus goes to whichever field is enabled.
            Call supLimpaForm(Form)
            If Not (mskcdFundamentacaoLegal.Enabled) Then
                supVoltaCampo(txtDsFundamentacaoLegal)
            Else
                supVoltaCampo(mskcdFundamentacaoLegal)
            End If


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rstFundamentacaoLegal Is Nothing Then rstFundamentacaoLegal.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form, proposes the next code and puts focus on the key so a new row can be typed.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Call Limpa_form()
            Call sequencia()
            supVoltaCampo(mskcdFundamentacaoLegal)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' First row: TOP 1 in ascending code order. EOF happens only when the table is empty.
    ''' </summary>
    Public Sub cmdPrimeiroforma_Click()

        Dim rstFundamentacaoLegal As DAORecordset

        Try
            If Not (Form.ActiveControl6 Is cmdPrimeiroForma) Then Exit Sub
            cmdPrimeiroForma.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM FundamentacaoLegal " & "ORDER BY cdFundamentacaoLegal", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Consulta, glbPlataforma, rstFundamentacaoLegal) Then Exit Sub
            If rstFundamentacaoLegal.EOF Then 'Está no Início
                supVoltaCampo(mskcdFundamentacaoLegal)
                cmdPrimeiroForma.Enabled = True
                Exit Sub
            Else
                mskcdFundamentacaoLegal.Text = rstFundamentacaoLegal("CdFundamentacaoLegal").Value
                txtDsFundamentacaoLegal.Text = rstFundamentacaoLegal("DsFundamentacaoLegal").Value

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True

                mskcdFundamentacaoLegal.Enabled = False
                supVoltaCampo(txtDsFundamentacaoLegal)

            End If
            cmdPrimeiroForma.Enabled = True

            glfInIncluir = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rstFundamentacaoLegal Is Nothing Then rstFundamentacaoLegal.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Next row: the smallest code above the current one. With current 5 and codes 3, 5, 9 it loads
    ''' 9. An empty field (Val gives 0) loads the first row.
    ''' </summary>
    Public Sub cmdProximoforma_Click()
        Dim rstFundamentacaoLegal As DAORecordset

        Try
            If Not (Form.ActiveControl6 Is cmdProximoForma) Then Exit Sub
            cmdProximoForma.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(String.Format("SELECT TOP 1 *" & vbCrLf & "                    FROM FundamentacaoLegal" & vbCrLf & "                    WHERE cdFundamentacaoLegal > {0}" & vbCrLf & "                    ORDER BY cdFundamentacaoLegal", CInt(Val(mskcdFundamentacaoLegal.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Consulta, glbPlataforma, rstFundamentacaoLegal) Then Exit Sub
            If rstFundamentacaoLegal.EOF Then 'Está no Fim
                cmdProximoForma.Enabled = True
                If mskcdFundamentacaoLegal.Enabled Then
                    supVoltaCampo(mskcdFundamentacaoLegal)
                Else
                    supVoltaCampo(txtDsFundamentacaoLegal)
                End If
                Exit Sub
            Else
                mskcdFundamentacaoLegal.Text = rstFundamentacaoLegal("CdFundamentacaoLegal").Value
                txtDsFundamentacaoLegal.Text = rstFundamentacaoLegal("DsFundamentacaoLegal").Value

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True

                mskcdFundamentacaoLegal.Enabled = False
                supVoltaCampo(txtDsFundamentacaoLegal)
            End If
            cmdProximoForma.Enabled = True

            glfInIncluir = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rstFundamentacaoLegal Is Nothing Then rstFundamentacaoLegal.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Last row: TOP 1 in descending code order. EOF again means the table is empty.
    ''' </summary>
    Public Sub cmdUltimoforma_Click()
        Dim rstFundamentacaoLegal As DAORecordset

        Try
            If Not (Form.ActiveControl6 Is cmdUltimoForma) Then Exit Sub
            cmdUltimoForma.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM FundamentacaoLegal " & "ORDER BY cdFundamentacaoLegal DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Consulta, glbPlataforma, rstFundamentacaoLegal) Then Exit Sub
            If rstFundamentacaoLegal.EOF Then 'Está no fim
                supVoltaCampo(mskcdFundamentacaoLegal)
                cmdUltimoForma.Enabled = True
                Exit Sub
            Else
                mskcdFundamentacaoLegal.Text = rstFundamentacaoLegal("CdFundamentacaoLegal").Value
                txtDsFundamentacaoLegal.Text = rstFundamentacaoLegal("DsFundamentacaoLegal").Value

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True

                mskcdFundamentacaoLegal.Enabled = False
                supVoltaCampo(txtDsFundamentacaoLegal)
            End If
            cmdUltimoForma.Enabled = True
            glfInIncluir = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rstFundamentacaoLegal Is Nothing Then rstFundamentacaoLegal.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Applies the default form properties, then clears the form and proposes the next free code.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call Limpa_form()
            Call sequencia()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row for the typed code or marks it as new. The mode is reset to update and the key
    ''' is locked before the query, so even a new code is fixed once read. There is no Catch, so
    ''' exceptions reach the caller's handler while Finally still closes the recordset.
    ''' </summary>
    Private Sub Leitura()

        Dim rstFundamentacaoLegal As DAORecordset

        Try
            glfInIncluir = 0
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            mskcdFundamentacaoLegal.Enabled = False
            If Not supCreateRecordset(String.Format("SELECT *" & vbCrLf & "                    FROM FundamentacaoLegal" & vbCrLf & "                    WHERE cdFundamentacaoLegal = {0}", CInt(Val(mskcdFundamentacaoLegal.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Consulta, glbPlataforma, rstFundamentacaoLegal) Then Exit Sub
            If rstFundamentacaoLegal.EOF Then
                ' With Option Strict Off, True stored in a Short becomes -1, which Grava's If
                ' treats as insert mode.
                glfInIncluir = True
            Else
                ' Delete is enabled only here, for a row that exists.
                txtDsFundamentacaoLegal.Text = rstFundamentacaoLegal("DsFundamentacaoLegal").Value
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            End If

        Finally
            If Not rstFundamentacaoLegal Is Nothing Then rstFundamentacaoLegal.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to entry state: both fields empty, save and delete disabled, key editable.
    ''' The proposed code is set separately by sequencia, which callers run afterwards.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcdFundamentacaoLegal.Clear()
            txtDsFundamentacaoLegal.Clear()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdFundamentacaoLegal.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' While Leave runs, ActiveControl6 is the control gaining focus. Moving to a navigation button
    ''' skips Leitura so that button's own query decides which row is shown. Otherwise the code must
    ''' pass validation and be non-empty before it is read.
    ''' </summary>
    Public Sub mskcdFundamentacaoLegal_Leave()
        Try
            If Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
            If Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub
            If Not supValidaCampo(mskcdFundamentacaoLegal) Then Exit Sub
            If Not supCampoPreenchido(mskcdFundamentacaoLegal) Then Exit Sub

            Call Leitura()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes MAX + 1 as the next code, so with a maximum of 12 the field shows 13. MAX returns
    ''' Null on an empty table, which gives "1".
    ''' </summary>
    Private Sub sequencia()
        Dim rstFundamentacaoLegal As DAORecordset

        Try

            If Not supCreateRecordset("SELECT MAX(cdFundamentacaoLegal) AS Ultimoforma FROM FundamentacaoLegal ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Consulta, glbPlataforma, rstFundamentacaoLegal) Then Exit Sub
            If Not IsNull(rstFundamentacaoLegal("Ultimoforma").Value) Then
                mskcdFundamentacaoLegal.Text = rstFundamentacaoLegal("Ultimoforma").Value + 1
            Else
                mskcdFundamentacaoLegal.Text = "1"
            End If
        Finally
            If Not rstFundamentacaoLegal Is Nothing Then rstFundamentacaoLegal.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes save and delete availability each time the description gets focus, using the
    ''' current permission checks.
    ''' </summary>
    Public Sub txtDsFundamentacaoLegal_Enter()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtDsFundamentacaoLegal_Leave()
        Try
            If Not supValidaCampo(txtDsFundamentacaoLegal) Then Exit Sub
            If Not supCampoPreenchido(txtDsFundamentacaoLegal) Then Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the form to the base controller, which supplies the Form used by every handler here.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
