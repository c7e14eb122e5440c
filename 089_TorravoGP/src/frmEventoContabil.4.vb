' Loads and checks the accounting-integration settings when the form opens, and keeps a field
' table and its grid in step. Form_Load first resets the screen through subLimpaForm. It then
' reads the first ICTipo row with situation A or F and copies its exercise month and year,
' expense-type level, organogram and managing unit into form state. Each failed check shows a
' message, restores the mouse pointer and sends Ctrl+F4 to close the form. glfTabelaCampo is
' shared state: subLimpaForm resets it to one slot, subIncluiNovaLinha grows it, and the grid row
' count follows its upper bound.
Imports VB = Microsoft.VisualBasic
Imports VBA = Microsoft.VisualBasic
Imports SUControls
Imports VBLibrary
Imports SULibrary

Partial Public Class frmEventoContabil
    Inherits frmBase

    Private Sub Form_Load()

        Try

            ' Each early exit below restores the default pointer, so the hourglass does not stay
            ' after a return.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Me)

            subLimpaForm()

            subCriaTabelaIntegracaoContabilEvento()

            locOrdena = 1

            ' Sorting by inSituacao puts rows with 'A' before 'F', so the row read next is an 'A'
            ' one whenever one exists.
            glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F') order by inSituacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpTipoIntegracao) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpTipoIntegracao.EOF Then
                supSMsgBox("Não foram encontradas configurações para Integração Contábil.", vbExclamation + vbOKOnly)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' Shrinking the form to zero size hides it before Ctrl+F4 closes it.
                Me.Width = 0
                Me.Height = 0
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            ' The month is padded to two digits and the year to four, then they are joined and
            ' formatted as MM/YYYY; month 3 becomes "03".
            msknrAnoExercicio.Text = VB6Methods.Format6(VB6Methods.Format6(snpTipoIntegracao!nrMesExercicio.Value, "00", 0, 0) & "/" & VB6Methods.Format6(snpTipoIntegracao!nrAnoExercicio.Value, "0000", 0, 0), "MM/YYYY", 0, 0)

            If Not snpTipoIntegracao!inMascaraOK.Value Then
                supSMsgBox("Falta Gravar a Parametrização da Categoria Econômica.", vbExclamation + vbOKOnly)
                Me.Width = 0
                Me.Height = 0
                modRotinas.SendKeys("^{F4}", False)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                snpTipoIntegracao.Close()
                Exit Sub
            End If

            tgrnrCampo.ColumnButton(3) = True
            LocCdOrganogramaContabil = -1

            glfCdTipoDespesa = snpTipoIntegracao!cdNivelEstruturaTipoDespesa.Value
            LocCdOrganogramaContabil = snpTipoIntegracao!cdOrganogramaContabil.Value

            locNrAnoExercicio = snpTipoIntegracao!nrAnoExercicio.Value
            locNrMesExercicio = snpTipoIntegracao!nrMesExercicio.Value

            ocxUGPM.Text = CStr(snpTipoIntegracao!cdUnidadeGestoraPM.Value)

            MaximizaForm(Me)

            ' A zero organogram in the configuration row stops loading and closes the form, even
            ' though the grid was already prepared.
            If LocCdOrganogramaContabil = 0 Then
                supSMsgBox("Integração Padrão sem Organograma informado, ano = " & locNrAnoExercicio & ".", vbExclamation + vbOKOnly)
                modRotinas.SendKeys("^{F4}", False)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            tgrnrCampo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(tgrnrCampo)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            VB6Methods.DoEvents6()

            glbSQL = "SELECT 1 FROM ICTIPO WHERE inIntegracaoPadrao = -1"
            ' No recordset argument is passed here, and the result is read from glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            glbParametro = "0"
            If glbSnapShot.EOF Then
                supSMsgBox("Integração Padrão não cadastrada.", vbExclamation + vbOKOnly)
                sbbButtonBar.ButtonEnabled("Grava") = False
                sbbButtonBar.ButtonEnabled("Exclui") = False
                sbbButtonBar.ButtonEnabled("Atualiza Verbas") = False
                modRotinas.SendKeys("^{F4}", False)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            glbSnapShot.Close()

            modRotinas.SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub subIncluiNovaLinha()

        ' The grid row count is set to the new upper bound, so slot 0 is never counted. After
        ' subLimpaForm the bound is 0, and the first call gives one grid row backed by index 1.
        ReDim Preserve glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1) + 1)
        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
        tgrnrCampo.Refresh(0)

    End Sub

    Private Sub subLimpaForm()

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Atualiza Verbas") = False

        ' A single element gives upper bound 0, so the grid shows no rows until subIncluiNovaLinha
        ' adds one.
        ReDim glfTabelaCampo(0)

        ocxUGPM.Text = ""
        ocxUGPM.Enabled = True

        tgrnrCampo.Clear()

        locFalhaVal = False
        locFalhaMsg = 0

    End Sub

End Class
