' Copies MovimentoVariavel rows into a named temporary table, either for one registration and
' contract or for a list of registrations, and drops such tables by name. It also prepares the
' print panel and clears the form. The print path fills the shared glfVerbas array, whose second
' index counts the selected entries, and sizes trgVerbas from it. Clearing resets the data grid,
' empties glfNomeTabela2 and recomputes whether cmdAtoLegal is visible from the two check boxes.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

    'Verbas selecionadas para serem impressas

    Public WithEvents cboTpCalculoImprime As SUControls.ISUComboBox
    ''' <summary>
    ''' These controls are declared WithEvents so this controller can handle the events they raise.
    ''' </summary>
    Public WithEvents chkGera As SUControls.ISUCheckBox
    Public WithEvents chkSubstitui As SUControls.ISUCheckBox
    Public WithEvents cmdAtoLegal As SUControls.ISUCommandButton
    Public WithEvents trgDataControl As SUControls.ISUGrid
    Public WithEvents optVerba As SUControls.ISUOptionButton
    Public WithEvents trgVerbas As SUControls.ISUGrid
    Public WithEvents mskIntegracao As SUControls.ISUMask

    Private Sub DestroiTabelaTemp(ByVal parnmTabela As String)

        ' The name is concatenated into the SQL unchanged, so it must already be a valid table
        ' name.
        glbSQL = "Drop Table " & parnmTabela
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLdmRecordsetForwardOnly, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Returns True unless building or running the statement throws; the value returned by
    ''' supCreateRecordset does not change the result. E.g. parCdMatricula 123 with parSqContrato 1
    ''' gives "...where CdMatricula = 123 And SqContrato = 1"; with 0 and "5,8" it gives "... WHERE
    ''' cdMatricula in (5,8)" and parSqContrato is ignored.
    ''' </summary>
    Public Function CriaTabelaTemp(parnmTabela As String, parCdMatricula As Integer, parSqContrato As Short, parMatriculas As String)
        Dim lSql As String
        lSql = ""

        CriaTabelaTemp = True
        Try
            lSql = "Select * into " & parnmTabela & " from MovimentoVariavel"
            If parCdMatricula <> 0 Then
                lSql = lSql & " where CdMatricula = " & parCdMatricula
                lSql = lSql & " And SqContrato = " & parSqContrato
            Else
                lSql = lSql & " WHERE "
                lSql = lSql & "cdMatricula in ("
                lSql = lSql & parMatriculas
                lSql = lSql & ")"
            End If

            If (Not supCreateRecordset(lSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLdmRecordsetForwardOnly, glbPlataforma)) = 0 Then
                ' On platform 1 the work database's TableDefs are refreshed so that the newly
                ' created table is listed.
                If glbPlataforma = 1 Then
                    glbDatabaseWork.TableDefs.Refresh()
                End If
            End If
        Catch ex As Exception
            CriaTabelaTemp = False
        End Try

    End Function

    Public Sub sbbButtonBar_Imprime()
        Try
            ' When optMatricula or optRendimentos is set, the panel is skipped and cmdOK_Click
            ' does the work.
            If optMatricula.Value Or optRendimentos.Value Then
                cmdOK_Click()
            Else
                fraInformar.Visible = False

                fraGera.Visible = False

                fraDados.Visible = False

                trgMovimento.Visible = False

                trgDataControl.Visible = False

                Call CentralizarObjeto(pnlImprime, Me.Form)
                pnlImprime.Visible = True

                ' Index 0 of the second dimension stays unused; after the resize below, the first
                ' verba sits at index 1.
                ReDim glfVerbas(2, 0)
                If mskcdVerba.Text <> "" And (optValor.Value Or optVerba.Value) Then
                    ReDim glfVerbas(2, VB6ArrayMethods.UBound6(glfVerbas, 2) + 1) 'redimensiona o array

                    glfVerbas(1, VB6ArrayMethods.UBound6(glfVerbas, 2)) = mskcdVerba.Text
                    ' CShort then CStr normalises the code before the description lookup, e.g.
                    ' "007" becomes "7"; non-numeric text throws and is handled by supTrataErro.
                    glfVerbas(2, VB6ArrayMethods.UBound6(glfVerbas, 2)) = Procuraverba(CStr(CShort(mskcdVerba.Text)), "")


                End If
                Call IncluiNovaLinhaVerba()

                'Carrega Grade com Coletiva/Integração Selecionadas
                trgVerbas.Rows = VB6ArrayMethods.UBound6(glfVerbas, 2)
                ' Rows was set above to the upper bound of glfVerbas, so the grid covers entries 1
                ' through that bound.
                trgVerbas.Refresh(0)

                mskIntegracao.Text = "0"

                supVoltaCampo(cboTpCalculoImprime)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Call Limpa_form()
        ' Errors from here on are ignored, so a failing Close does not stop the grid reset.
        On Error Resume Next
        snfDataControl.Close()
        If trgDataControl.Rows > 0 Then
            trgDataControl.RowIndex = 0
        End If
        trgDataControl.Clear()

        glfNomeTabela2 = ""

        ' The button is shown only when at least one of the two boxes is checked.
        cmdAtoLegal.Visible = (chkSubstitui.Value = vbChecked Or chkGera.Value = vbChecked)

    End Sub

End Class
