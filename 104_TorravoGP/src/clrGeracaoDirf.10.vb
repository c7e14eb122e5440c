' Resets a screen's shared global state and controls, then loads the configuration for a chosen
' base year. sbbButtonBar_Limpa restores the company database globals, makes the company folder
' the current directory, sets the output file name, clears the controls, disables the Gera and
' Seleciona buttons and reloads imported payments. cmdSeleciona_Click fills the employee selection
' criteria, shows the selection form and takes the base year from its returned start date. It then
' reads InstalacaoDirf for that year to fill the format and label captions and the record length.
Imports VB = Microsoft.VisualBasic
Imports SULibrary

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtNMArquivo As SUControls.ISUMask
    Public WithEvents optPrimeira As SUControls.ISUOptionButton
    Public WithEvents chkGerarTodosFuncionariosPagamentoSalario As SUControls.ISUCheckBox
    Public WithEvents lbldsFormatacao As SUControls.ISULabel
    Public WithEvents lbldsEtiqueta As SUControls.ISULabel
    Public WithEvents mskNrRecibo As SUControls.ISUMask

#Region "EVENTOS DA BARRA"


    Public Sub sbbButtonBar_Limpa()
        Try
            glbDataBaseEmpresa = glfDataBaseEmpresaAux
            ' The ODBC connection global is restored only when glbPlataforma is not 1.
            If glbPlataforma <> 1 Then
                glbDatabaseEmpresaODBC = glfDataBaseEmpresaAuxODBC
            End If

            ChDir(glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))

            glfNroDisco = 1
            ' With glfNroDisco set to 1 this gives "Dirf0001.TXT".
            glfTxtNomeArq = "Dirf" & VBLibrary.VB6Methods.Format6(glfNroDisco, "0000", 0, 0) & ".TXT"
            glfNmDiretorio = CStr(VBLibrary.VB6VariantMethods.CurDir6(""))
            ' The first two characters of the current directory, such as "C:".
            glfDrive = VB.Left(CStr(VBLibrary.VB6VariantMethods.CurDir6("")), 2)

            optPrimeira.Value = True
            mskdtAnoBase.Text = glfAnoBase
            txtNMArquivo.Clear()

            mskNrRecibo.Clear()
            mskNrRecibo.Enabled = False

            sbbButtonBar.Buttons.Item("Gera").Enabled = False
            sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
            glfAbriuConsultaTerceiros = False

            supVoltaCampo(optPrimeira)

            ' ReDim with bound 0 drops earlier selections and leaves a single element at index 0.
            ReDim glbSelecaoAutonomo2(0)

            chkGerarTodosFuncionariosPagamentoSalario.Value = 0
            glfGerarTodosFuncionariosPagamentoSalario = False
            ChkTerceirosCP.Value = 0
            OptSelecionarTerceirosi0.Value = False
            OptSelecionarTerceirosi1.Value = False
            glbSelecaoAutonomo.inOpcaoConsiderar = 0
            ' Runs last, after every selection flag above has been reset.
            LEITURAPAGAMENTOSIMPORTADOSCP()

        Catch ex As Exception
            ' The Err object is passed on, not the caught exception.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "METODOS"


    Private Sub cmdSeleciona_Click()
        Try

            ' Demitted employees are included but the form's other options are hidden, and the
            ' range spans the whole base year as dd/MM/yyyy.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.dtDe = "01/01/" & CStr(glfAnoBase)
            dadosSelecaoFuncionario.dtAte = "31/12/" & CStr(glfAnoBase)
            dadosSelecaoFuncionario.inAnalitico = -1

            Call frmSeleciona.Show(dadosSelecaoFuncionario)

            ' The year comes from whatever start date the form returns, and the range is then
            ' widened again to that full year.
            glfAnoBase = VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe).Year
            mskdtAnoBase.Text = glfAnoBase

            dadosSelecaoFuncionario.dtDe = "01/01/" & CStr(glfAnoBase)
            dadosSelecaoFuncionario.dtAte = "31/12/" & CStr(glfAnoBase)
            dadosSelecaoFuncionario.inAnalitico = -1

            ' If the query cannot be created, the method exits without changing the captions.
            If Not supCreateRecordset("Select * from InstalacaoDirf where dtAnoBase = " & CStr(glfAnoBase),
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  2, glbPlataforma, snpInstalacaoDirf) Then

                Exit Sub

            End If

            ' When no row exists or cdFormato is 0, both captions keep their previous text.
            If Not snpInstalacaoDirf.EOF Then
                If Not snpInstalacaoDirf("cdFormato").Value = 0 Then
                    If Not supCreateRecordset("SELECT * FROM FormatacaoDirf WHERE cdFormatacao = " & snpInstalacaoDirf("cdFormato").Value & " AND cdTipoFormatacao = " & CStr(glbTipoFormatacao),
                                     0, glbDataBaseEmpresa,
                                     glbDatabaseEmpresaODBC,
                                     2, glbPlataforma, snpWk) Then

                        Exit Sub

                    End If
                    With snpWk
                        Try
                            lbldsFormatacao.Caption = snpInstalacaoDirf("cdFormato").Value & " - " & snpWk("dsFormatacao").Value
                            ' Record length in bytes, converted to Short.
                            glfNrBytesRegistro = CShort(snpWk("nrTamanhoRegistro").Value)
                        Finally
                            ' Closing in Finally frees snpWk before it is reused for the next
                            ' query.
                            .Close()
                        End Try
                    End With
                    If Not supCreateRecordset("SELECT * FROM ParametroRelatorio " &
                                     " WHERE cdTipoRelatorio = 2" &
                                     (" AND   cdRelatorio = " & snpInstalacaoDirf("cdEtiqueta").Value),
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      2, glbPlataforma, snpWk) Then

                        Exit Sub

                    End If
                    With snpWk
                        Try
                            ' The label caption is set only when a report row exists, while the
                            ' format caption above has no such check.
                            If Not .EOF Then
                                lbldsEtiqueta.Caption = snpInstalacaoDirf("cdEtiqueta").Value & " - " & snpWk("nmRelatorio").Value
                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                End If
            End If
            ' Focus moves to the button bar only when Gera is already enabled.
            If sbbButtonBar.Buttons.Item("Gera").Enabled = True Then
                Call supVoltaCampo(sbbButtonBar)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


#End Region


End Class
