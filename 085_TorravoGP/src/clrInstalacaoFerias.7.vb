' Controls a vacation-setup screen: it checks rows of an absence grid against a group table,
' tidies three percentage fields as focus enters and leaves them, and keeps a set of payment
' checkboxes consistent with each other and with the stored settings for the chosen vacation type.
' The grid handler works on the glfFaltas array behind the grid and reads the instance recordset
' snpInstalacaoAfastamentoFerias. cbkMarcador fills snpInstalacaoFerias. Each percentage field
' follows the same cycle: Enter swaps in the unmasked text, KeyDown passes keys to the shared
' special-key helper, and Leave turns an empty value into "0". Tab switches are refused while the
' current tab fails validation.
Imports GP.DAO
Imports VBLibrary
Imports Torravo.GPFD
Imports SULibrary
Imports SUControls

Partial Public Class clrInstalacaoFerias
    Inherits SUControlador

    Private locMascara As String = ""
    Private LocDsTextoCabecalho As String = ""
    Private LocDsTextoDetalhe As String = ""
    Private LocDsTextoObs As String = ""

#Region "Controls"
    ''' <summary>
    ''' Master switch for the payment checkboxes: when it is 1, cbkMarcador forces and locks the
    ''' other checkboxes.
    ''' </summary>
    Public WithEvents chkinPgtoAdiantamento As ISUCheckBox

    Public WithEvents txtVlPercTercoFerias As ISUMask
    Public WithEvents txtvlPercTercoAbono As ISUMask
    Public WithEvents txtvlPercTercoMedia As ISUMask

    ''' <summary>
    ''' Setting Cancel to True rejects the cell edit. Column 1 takes the group code, column 3 the
    ''' Perde flag and column 4 the Suspende flag, and each accepted value is stored in glfFaltas at
    ''' the edited row.
    ''' </summary>
    Public Sub TrgFaltas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgFaltas.CellValidate
        Try
            If supValidaCampo(TrgFaltas) Then
                Select Case col
                    Case 1 'Campo grupo deve ser um grupo válido
                        ' Empty text and "0" both count as no group.
                        If Value = "" Or Value = "0" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                            Cancel = True
                        Else
                            ' Val turns any text into a number, so the query always gets a numeric
                            ' literal, and the invariant culture keeps the decimal separator
                            ' independent of the machine locale.
                            glbSQL = "SELECT * from GrupoFaltaAfast where cdgrupo =" & Val(Value).ToString(System.Globalization.CultureInfo.InvariantCulture)
                            ' If the recordset cannot be opened, the handler returns without
                            ' setting Cancel, so the edit is not rejected.
                            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpLeitura, glbPlataforma, Me.snpInstalacaoAfastamentoFerias) Then
                                Exit Sub
                            End If
                            If Me.snpInstalacaoAfastamentoFerias.EOF Then
                                supSMsgBox("Código não cadastrado.", 48)
                                Cancel = True
                            Else
                                'glf faltas codigo
                                With Me
                                    ' Scans every other row for the same code, skipping the grid's
                                    ' current row. For example, entering 5 on row 2 while row 4
                                    ' already holds 5 is refused.
                                    For .locContador = 1 To VB6ArrayMethods.UBound6(.glfFaltas, 1)
                                        If .glfFaltas(.locContador).Codigo = Value And .locContador <> TrgFaltas.RowIndex Then
                                            supSMsgBox("Campo já foi informado.", 64)
                                            Cancel = True
                                            Exit Sub
                                        End If
                                    Next
                                End With

                                ' The code is stored only after it passes the existence and
                                ' duplicate checks, and its description is looked up from the same
                                ' table.
                                glfFaltas(Row).Codigo = CShort(Value)
                                glfFaltas(Row).descricao = BuscaDescricao("GrupoFaltaAfast", Value, "cdGrupo", "Nmgrupo", "")
                                TrgFaltas.Refresh(Row)
                            End If
                        End If
                    Case 3 'Perde
                        glfFaltas(Row).Perde = Value
                        ' Redraws both the current row and row 0 after the flag changes.
                        TrgFaltas.Refresh(TrgFaltas.RowIndex)
                        TrgFaltas.Refresh(0)

                    Case 4 'Suspende 
                        ' Blocks the edit when a group is set and neither flag is yes, with "",
                        ' "0" and "2" all counting as no. For example, Perde "2" with Suspende "0"
                        ' is refused, while Perde "1" with Suspende "0" is accepted.
                        If glfFaltas(Row).Codigo <> 0 And (glfFaltas(Row).Perde = "" Or glfFaltas(Row).Perde = "0" Or glfFaltas(Row).Perde = "2") And _
                           (Value = "" Or Value = "0" Or Value = "2") Then
                            supSMsgBox("Informe Sim para somente uma das condições, Perde ou Suspende.", 48)
                            Cancel = True
                        Else
                            glfFaltas(Row).Suspende = Value
                            TrgFaltas.Refresh(TrgFaltas.RowIndex)
                            TrgFaltas.Refresh(0)
                        End If

                End Select
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Campo Percentual "

    ''' <summary>
    ''' supTiraMascara gets the current text and locRetorno, and its result replaces the text while
    ''' the field has focus.
    ''' </summary>
    Public Sub txtVlPercTercoAbono_Enter()
        Try
            txtvlPercTercoAbono.Text = supTiraMascara(txtvlPercTercoAbono.Text, locRetorno)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlPercTercoAbono_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supVerificaTeclasEspeciais(txtvlPercTercoAbono, KeyCode)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' If validation fails, the text is left as typed; otherwise an empty field becomes "0", so
    ''' later reads always see a number.
    ''' </summary>
    Public Sub txtVlPercTercoAbono_Leave()
        Try
            If Not supValidaCampo(txtvlPercTercoAbono) Then
                Exit Sub
            End If

            If txtvlPercTercoAbono.Text = "" Then
                txtvlPercTercoAbono.Text = "0"
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same Enter, KeyDown and Leave cycle as the third-of-abono field, applied to the
    ''' third-of-vacation percentage.
    ''' </summary>
    Public Sub txtVlPercTercoFerias_Enter()
        Try
            txtVlPercTercoFerias.Text = supTiraMascara(txtVlPercTercoFerias.Text, locRetorno)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlPercTercoFerias_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supVerificaTeclasEspeciais(txtVlPercTercoFerias, KeyCode)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlPercTercoFerias_Leave()
        Try
            If Not supValidaCampo(txtVlPercTercoFerias) Then
                Exit Sub
            End If

            If txtVlPercTercoFerias.Text = "" Then
                txtVlPercTercoFerias.Text = "0"
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same cycle again, applied to the third-of-average percentage.
    ''' </summary>
    Public Sub txtVlPercTercoMedia_Enter()
        Try
            txtvlPercTercoMedia.Text = supTiraMascara(txtvlPercTercoMedia.Text, locRetorno)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlPercTercoMedia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supVerificaTeclasEspeciais(txtvlPercTercoMedia, KeyCode)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty value becomes "0" only after supValidaCampo accepts the field.
    ''' </summary>
    Public Sub txtVlPercTercoMedia_Leave()
        Try
            If Not supValidaCampo(txtvlPercTercoMedia) Then
                Exit Sub
            End If

            If txtvlPercTercoMedia.Text = "" Then
                txtvlPercTercoMedia.Text = "0"
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Sets the payment checkboxes from the advance switch and then from the stored row for the
    ''' type typed in mskCdTipoFerias. With parCarregar True, the advance switch itself is also
    ''' loaded from that row.
    ''' </summary>
    Private Sub cbkMarcador(Optional parCarregar As Boolean = False)

        ' When the advance switch is on, payroll payment is forced to 1, the other flags to 0, and
        ' all of them are locked. The routine returns before reading the database, so stored
        ' values do not override this state.
        If chkinPgtoAdiantamento.Value = 1 Then
            chkinPgtoFerias.Value = 0
            chkInPagtoFolha.Value = 1
            chkinPagarComoAdto.Value = 0
            chkinPgtoFerias.Enabled = False
            chkInPagtoFolha.Enabled = False
            chkinPagarComoAdto.Enabled = False
            chkinPgtoVerbasFerias.Value = 0
            chkinPgtoVerbasFerias.Enabled = False
            Exit Sub
        Else
            chkinPgtoVerbasFerias.Enabled = True
            chkinPgtoFerias.Enabled = True
            ' Payroll payment becomes editable again only while the vacation-items checkbox is
            ' unchecked.
            If chkinPgtoVerbasFerias.Value = 0 Then
                chkInPagtoFolha.Enabled = True
            End If
            chkinPagarComoAdto.Enabled = True
        End If

        glbSQL = "Select * from InstalacaoFerias where cdTipoFerias = " & Val(mskCdTipoFerias.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        If Not supCreateRecordset(glbSQL, _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.tpLeitura, _
                                glbPlataforma, _
                                Me.snpInstalacaoFerias) Then
            Exit Sub
        End If

        ' If no row exists for the type, the checkboxes keep the state set above.
        If Not Me.snpInstalacaoFerias.EOF Then


            If parCarregar Then
                ' A value loaded here does not rerun the lock-down branch during this call.
                chkinPgtoAdiantamento.Value = Me.snpInstalacaoFerias("IN_PAGAADIANTAMENTOLIQUIDO").Value
            End If


            ' Stored "S" maps to checked; any other value maps to unchecked.
            If Me.snpInstalacaoFerias("inPgtoFerias").Value = "S" Then
                chkinPgtoFerias.Value = 1
            Else
                chkinPgtoFerias.Value = 0
            End If

            If Me.snpInstalacaoFerias("InPagtoFolha").Value = "S" Then
                chkInPagtoFolha.Value = 1
            Else
                chkInPagtoFolha.Value = 0
            End If

            ' Pay-as-advance is editable only while payroll payment is checked. Its value is then
            ' read from the row below, so the stored flag is what remains, even on a locked box.
            If chkInPagtoFolha.Value = 1 Then
                chkinPagarComoAdto.Enabled = True
            Else
                chkinPagarComoAdto.Enabled = False
                chkinPagarComoAdto.Value = 0
            End If

            If Me.snpInstalacaoFerias("inPagarComoAdto").Value = True Then
                chkinPagarComoAdto.Value = 1
            Else
                chkinPagarComoAdto.Value = 0
            End If
        End If

    End Sub

#Region "Tabs"


    Public Sub tabParametrizaFerias_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            ' Cancelling here keeps the user on the current tab until ValidaTab accepts it.
            If Not ValidaTab(MyBase.Form, tabParametrizaFerias) Then
                Cancel = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' The screen's form is passed straight to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
