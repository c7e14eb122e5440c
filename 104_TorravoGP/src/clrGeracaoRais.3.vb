' Backs the RAIS generation screen: resetting the form, choosing the output file, cancelling and
' opening employee selection. sbbButtonBar_Limpa sets the current directory to the company folder
' under the database path and builds the default file name from the base year.
' txtNMArquivo_ButtonClick then opens the chooser from that directory and forces a .txt extension.
' The "Seleciona" toolbar event goes to cmdSeleciona_Click, which may change the base year and
' rebuild the suggested path. State is shared through the glf fields, and errors go to
' supTrataErro.
Imports SULibrary.modSULIB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VBRUN
Imports VBLibrary
Imports SUControls
Imports GPControles.modGPControles
Imports GP.DAL
Imports Torravo.GPEventos

Partial Public Class clrGeracaoRais
	Inherits SULibrary.SUControlador

	Public WithEvents mskDtGeracao As ISUMask

	Public WithEvents optRetificacao As ISUOptionButton

	Public WithEvents mskdtRetificacao As ISUMask

	Public WithEvents txtNMArquivo As ISUMask

	Public WithEvents cmd As SUCommonDialog

	Public WithEvents optPrimeira As ISUOptionButton

    ''' <summary>
    ''' Opens a file chooser seeded with the current default name and writes the chosen path, with a
    ''' .txt extension, into txtNMArquivo.
    ''' </summary>
    Public Sub txtNMArquivo_ButtonClick()
        Dim nivel As Integer
        Dim Agrupador As String = ""
        Dim Arquivo As String = ""
        Dim titulo As String = ""
        Dim tipoSelecao As Short
        Dim lst As String = ""

        Try

            VB6Methods.DoEvents6()

            nivel = 2048
            Agrupador = "txt" ' Informe o Agrupador como aparece no cadastro do Acesso_Programas

            Arquivo = glfTxtNomeArq
            titulo = "Nome do Arquivo da RAIS "
            tipoSelecao = 1
            lst = "Arquivo RAIS (RAIS*.*)"
            Dim tipoarq As Short = 1

            ' Records the current drive (its first two characters, such as "C:") and directory
            ' before the chooser opens.
            glfDrive = Left(VB6VariantMethods.CurDir6(""), 2)
            glfNmDiretorio = VB6VariantMethods.CurDir6("")
            ' A false result from the chooser clears the field instead of keeping a stale name.
            If Not Seleciona_Arquivo(nivel, Agrupador, Arquivo, titulo, tipoSelecao, lst, tipoarq) Then
	            txtNMArquivo.Clear()
            Else
	            ' The name is only copied from cmd in the desktop environment; elsewhere the field
	            ' is left as it is.
	            If supAmbienteDesktop() Then
		            If InStr(cmd.FileName, ".") Then
			            ' Everything from the first dot onward is treated as the extension, so
			            ' "RAIS2023.dat" becomes "RAIS2023.txt". A name with no dot is not copied.
			            If Mid(cmd.FileName, InStr(cmd.FileName, "."), VB6Methods.Len6(cmd.FileName)) <> ".txt" Then
				            txtNMArquivo.Text = Left(cmd.FileName, InStr(cmd.FileName, ".") - 1) + ".txt"
			            Else
				            txtNMArquivo.Text = cmd.FileName
			            End If
		            End If
	            End If
            End If
            supVoltaCampo(txtNMArquivo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdCancela_Click()
        Try
            ' -1 is the Visual Basic True value.
            glfCancela = -1
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the screen defaults and disables Grava until the screen is filled in again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' With glbPathDatabase "D:\Dados" and company 7, this changes into "D:\Dados\0007", adding
        ' the backslash only when the path lacks one.
        ChDir(glbPathDatabase + IIf(Right(glbPathDatabase, 1) = "\", "", "\") + VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))

        ' Base year 2023 gives "RAIS2023.txt".
        glfTxtNomeArq = "RAIS" + VB6Methods.Format6(glfAnoBase, "0000", 0, 0) + ".txt"
        glfNmDiretorio = VB6VariantMethods.CurDir6("")
        glfDrive = Left(VB6VariantMethods.CurDir6(""), 2)

        mskAnoBase.Text = glfAnoBase
        glfAcessaDestino = False
        glfMsgAgrupada = 0
        chkTotaliza.Enabled = False
        chkTotaliza.Value = False
        ' Per-branch totals are rebuilt only when the grouped option is unchecked.
        If chkAgrupada.Value Then
        Else
            TotalizaPorFilial()
        End If

        glfCdFilialAnt = 0
        chkGenerico.Value = False
        optRetificacao.Enabled = True
        mskdtRetificacao.Enabled = False
        mskDtEncerramento.Enabled = False
        mskDtEncerramento.Clear()
        chkinEncerramento.Value = False
        mskCREA.Enabled = False
        mskCREA.Clear()
        mskDtGeracao.Clear()
        mskdtRetificacao.Clear()
        txtNMArquivo.Clear()
        optPrimeira.Value = True
        sbbButtonBar.Buttons("Grava").Enabled = False
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        ' Errors are ignored from here on, so closing file number 1 when it is not open does not
        ' stop the reset.
        On Error Resume Next
        VB6FileMethods.FileClose6(1)
        supVoltaCampo(chkGenerico)

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Limits the employee form to the full base year, including dismissed employees, and applies
    ''' any year the user picked there.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/01/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6("31/12/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' If the start date's year no longer matches glfAnoBase, the base year, default name
            ' and suggested path are rebuilt for the new year.
            mskAnoBase.Text = Year(dadosSelecaoFuncionario.dtDe)
            If glfAnoBase <> CType(mskAnoBase.Text, Double) Then
                glfAnoBase = Year(dadosSelecaoFuncionario.dtDe)
                glfTxtNomeArq = "RAIS" + VB6Methods.Format6(glfAnoBase, "0000", 0, 0) + ".txt"
                If Right(glbPathDatabase, 1) = "\" Then
                    txtNMArquivo.Text = glbPathDatabase + VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(glfTxtNomeArq)
                Else
                    txtNMArquivo.Text = glbPathDatabase + "\" + VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(glfTxtNomeArq)
                End If
            End If
            ' Puts the full-year range back after the form returns, so the next selection again
            ' starts at 01/01 through 31/12.
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/01/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6("31/12/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
