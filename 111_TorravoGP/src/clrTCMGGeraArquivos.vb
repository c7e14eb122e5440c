' Drives a screen that produces Sicom files for one competence month or range of months. Form_Load
' first refuses to open when the current company is grouped under another company. Otherwise it
' fills the month masks from the newest TCMG_COMPETENCIA date, or from glbDtRef. The Seleciona
' button opens the employee selection and enables Gera, and only Gera runs the generator. The
' shared dadosSelecaoFuncionario object carries the chosen dates and filters from Form_Load
' through the selection into Gera. glfObjeto exposes the running generator so the cancel button
' can set Cancela on it.
Imports VBLibrary
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls

Public Class clrTCMGGeraArquivos
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds the selection state shared by Form_Load, cmdSeleciona_Click and Gera; its dtDe and
    ''' dtAte are date strings that the masks are filled from.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona = New Seleciona
    Private glfData As String = ""
    Private glfCancela As Short
    ''' <summary>
    ''' Re-entrance flag, so a second Seleciona event that arrives while the selection screen is
    ''' still open is ignored.
    ''' </summary>
    Private glfClicouSeleciona As Boolean
    ''' <summary>
    ''' Late-bound reference to the generator that Gera is running, so cmdCancelaProcesso_Click can
    ''' set its Cancela property.
    ''' </summary>
    Private glfObjeto As Object

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents Frame3D1 As ISUFrame
    Public WithEvents Frame3D2 As ISUFrame
    Public WithEvents cmdCancelaProcesso As ISUCommandButton
    Public WithEvents mskdtCompetencia As ISUMask
    Public WithEvents pnlAviso As SUSSPanel
    Public WithEvents DriveArquivo As SUDriveListBox
    Public WithEvents DirArquivo As SUDirListBox
    Public WithEvents mskdtCompetenciaAte As ISUMask

    ''' <summary>
    ''' Locks the buttons and frames for the whole run and unlocks them both on the permission
    ''' refusal and after generation.
    ''' </summary>
    Private Sub Gera()

        sbbButtonBar.Buttons.Item("Limpa").Enabled = False
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
        sbbButtonBar.Buttons.Item("Gera").Enabled = False
        Frame3D1.Enabled = False
        Frame3D2.Enabled = False

        ' When Sicom.PermiteGravarArquivo refuses, the controls are restored exactly as the normal
        ' ending restores them, and nothing is generated.
        If Not Sicom.PermiteGravarArquivo(Form) Then
            cmdCancelaProcesso.Visible = False
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
            sbbButtonBar.Buttons.Item("Gera").Enabled = True
            Frame3D1.Enabled = True
            Frame3D2.Enabled = True

            Exit Sub
        End If
        ' Lets pending window messages run so the disabled state is drawn before the long
        ' generation starts.
        VB6Methods.DoEvents6()

        ' The first argument is the year of the start month: "03/2016" becomes "01/03/2016" and
        ' then "2016". The raw start and end mask texts follow it.
        Dim objSicom As ISicomGera = Sicom.SicomGeraBuilder(VB6Methods.Format6(VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "DD/MM/YYYY", 0, 0), "yyyy", 0, 0), mskdtCompetencia.FormattedText, mskdtCompetenciaAte.FormattedText)

        ' Set before Gera runs so a cancel click during generation reaches this instance.
        glfObjeto = objSicom

        objSicom.COMPETENCIA = VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "DD/MM/YYYY", 0, 0)

        objSicom.Gera(Form, dadosSelecaoFuncionario)

        cmdCancelaProcesso.Visible = False
        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
        End If

        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
        sbbButtonBar.Buttons.Item("Gera").Enabled = True
        Frame3D1.Enabled = True
        Frame3D2.Enabled = True
        ' sbbButtonBar_Limpa does not re-enable Gera, but Gera was already enabled just above, so
        ' it stays usable after a run.
        sbbButtonBar_Limpa()

        ' Only the start mask is refreshed from dtDe. The end mask keeps its text.
        mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)

    End Sub

    ''' <summary>
    ''' Resets the pointer to the default (0) whenever the mouse passes over the cancel button.
    ''' </summary>
    Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            VB6Methods.Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdSeleciona_Click()
        Try
            ' The "S"/"N" flags and the inSituacaoFuncional entries configure frmSeleciona before
            ' it opens: entries 1 to 3 get -1 and entry 4 gets 0.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = 0

            ' Defaults fill only dates that are not valid, so a range chosen earlier is kept
            ' between selections.
            If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If
            If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
                ' Adding one month and then subtracting one day from glbDtRef gives the month's
                ' last day when glbDtRef is a first day, e.g. 01/03/2016 gives 31/03/2016.
                dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' The "yyyy/mm" strings are zero-padded, so comparing them as text orders them by
            ' date. When both ends fall after 2016/02, the range collapses to the start month:
            ' 01/03/2016 to 31/05/2016 becomes 01/03/2016 to 01/03/2016.
            If VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm", 0, 0) > "2016/02" And VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm", 0, 0) > "2016/02" Then
                dadosSelecaoFuncionario.dtAte = dadosSelecaoFuncionario.dtDe
            End If

            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            mskdtCompetenciaAte.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 when the start mask holds a valid month and 0 otherwise. On failure it shows a
    ''' message and calls supVoltaCampo with the Seleciona button.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short

        ConsisteData = -1
        If Not VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then
            supSMsgBox("Data referência inválida.", vbOKOnly + vbExclamation)
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar.Buttons.Item("Seleciona"))
        Else
            ' The mask text is "mm/yyyy", so characters 1 to 2 hold the month and characters 4 to
            ' 7 hold the year. "13/2016" fails here, and a year after the current one fails on the
            ' next test.
            If Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
                supSMsgBox("Data referência fora do limite", vbOKOnly + vbExclamation)
                ConsisteData = 0
                supVoltaCampo(sbbButtonBar.Buttons.Item("Seleciona"))
            ElseIf Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then
                supSMsgBox("Ano referência maior que ano corrente", vbOKOnly + vbExclamation)
                ConsisteData = 0
                supVoltaCampo(sbbButtonBar.Buttons.Item("Seleciona"))
            End If
        End If
    End Function

    Public Sub Form_Load()
        Dim ret As Short
        Try
            glfClicouSeleciona = False
            ' EmpresaAgrupada returns True while another company's database is still open, so the
            ' current company's database is reopened before leaving.
            If EmpresaAgrupada() Then
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Form)

            sbbButtonBar_Limpa()

            ' When a competence is stored, it sets the range: 01/03/2016 gives dtDe 01/03/2016 and
            ' dtAte 31/03/2016.
            Dim dt As String = BuscaCompetencia()
            If Trim(dt) <> "" Then
                dadosSelecaoFuncionario.dtDe = dt
                dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, dt))
            Else
                If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                    dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
                End If
                If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
                    dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
                End If
            End If
            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            mskdtCompetenciaAte.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)

            ' An empty TCMG_Empresas_Agrupadas in the current company's database skips the scan of
            ' the other companies.
            If Not supCreateRecordset("SELECT * FROM TCMG_Empresas_Agrupadas", Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF Then
                ret = 1
            Else
                Dim rst As DAORecordset
                If Not supCreateRecordset("SELECT * FROM gpview_esocial_empresa WHERE cdempresa <> " & glbCdEmpresa, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rst) Then Exit Sub
                ' Each other company's database is opened in turn. The loop stops at the first one
                ' whose TCMG_Empresas_Agrupadas has a row matching glbCdEmpresa.
                While Not rst.EOF
                    AbreDatabaseEmpresa(rst("cdEmpresa").Value)
                    If Not supCreateRecordset("SELECT * FROM TCMG_Empresas_Agrupadas WHERE cd_Empresa = " & glbCdEmpresa, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub
                    If Not (snpWork.EOF) Then
                        ret = 2
                        Exit While
                    End If
                    rst.MoveNext()
                End While
                ' Reopens the current company's database after the scan has switched it to other
                ' companies.
                AbreDatabaseEmpresa(glbCdEmpresa)
                rst.Close()
            End If
            If ret = 2 Then
                ' Ctrl+F4 closes the form when the scan found a match.
                modRotinas.SendKeys("^{F4}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' The Finally block also runs for the Exit Sub paths inside the Try, so the hourglass
            ' is always cleared.
            VB6Methods.Screen6.MousePointer = 0
        End Try
    End Sub

    ''' <summary>
    ''' Re-enables the frames and the Limpa and Seleciona buttons but leaves Gera alone, so after a
    ''' clear Gera waits for a new selection.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Frame3D1.Enabled = True
            Frame3D2.Enabled = True

            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

            VB6Methods.Screen6.MousePointer = 0

            If supAmbienteDesktop() Then
                pnlAviso.Visible = False
            End If

            cmdCancelaProcesso.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    ' The flag is reset right after the call. cmdSeleciona_Click catches its own
                    ' errors, so the flag cannot stay set.
                    If Not glfClicouSeleciona Then
                        glfClicouSeleciona = True
                        cmdSeleciona_Click()
                        glfClicouSeleciona = False
                        sbbButtonBar.Buttons.Item("Gera").Enabled = True
                    End If
                Case "Gera"
                    Gera()
            End Select
        Catch ex As Exception
            ' After an error, the form returns to the cleared state. Gera stays disabled if the
            ' failure came during generation.
            supTrataErro(Err, Nothing)
            sbbButtonBar_Limpa()
        End Try
    End Sub

    Private Function ExisteIdDataCompentencia(ByVal parData As Date, ByRef paridDataCompetencia As Integer) As Boolean
        ' Builds a #mm/dd/yyyy# date literal, e.g. 5 March 2016 becomes #03/05/2016#.
        Dim vlData As String = "#" & VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#"
        Dim vlSQL As String = " SELECT ID FROM TCMG_COMPETENCIA " & vbCrLf & _
                              "                                  WHERE DT_COMPETENCIA = " & vlData
        ' supValorSQL gets 0 as the default, so an ID of 0 and a missing row both count as absent.
        paridDataCompetencia = supValorSQL(vlSQL, Nothing, glbDatabaseEmpresaODBC, "ID", 0)
        ExisteIdDataCompentencia = (paridDataCompetencia <> 0)
    End Function

    Public Sub cmdCancelaProcesso_Click()
        Try
            If supFMsgBox("Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                ' Both flags are set only after the user confirms. Cancela is set late-bound on
                ' the running generator.
                glfCancela = -1
                glfObjeto.Cancela = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the newest DT_COMPETENCIA. It returns an empty string when the query fails or the
    ''' table has no rows, and Form_Load then falls back to glbDtRef.
    ''' </summary>
    Private Function BuscaCompetencia() As String

        Dim snp As DAORecordset
        Dim retorno As String = ""

        If supCreateRecordset("SELECT TOP 1 B.DT_COMPETENCIA " & vbCrLf & _
                              "                                  FROM TCMG_COMPETENCIA B " & vbCrLf & _
                              "                              ORDER BY B.DT_COMPETENCIA DESC ", Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, snp) Then

            If Not snp.EOF Then
                retorno = snp("DT_COMPETENCIA").Value
            Else
                retorno = ""
            End If
        End If
        BuscaCompetencia = retorno
    End Function

    ''' <summary>
    ''' Checks each other company's TCMG_EMPRESAS_AGRUPADAS for a row whose CD_EMPRESA equals
    ''' glbCdEmpresa. On the first match it warns, sends Ctrl+F4, and returns True without reopening
    ''' the current company's database.
    ''' </summary>
    Private Function EmpresaAgrupada() As Boolean
        Dim rst As DAORecordset
        Dim rst2 As DAORecordset

        Dim Retorno As Boolean = False
        If Not supCreateRecordset("SELECT cdEmpresa, nmEmpresa FROM gpview_esocial_empresa WHERE cdempresa <> " & glbCdEmpresa, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rst) Then Exit Function
        While Not rst.EOF
            AbreDatabaseEmpresa(rst("cdEmpresa").Value)
            If Not supCreateRecordset("SELECT * FROM TCMG_EMPRESAS_AGRUPADAS WHERE CD_EMPRESA = " & glbCdEmpresa, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rst2) Then Exit Function
            If Not (rst2.EOF) Then
                supSMsgBox("Empresa atual já está agrupada na Empresa " & rst("cdEmpresa").Value & ".", vbExclamation + vbOKOnly)
                modRotinas.SendKeys("^{F4}", False)
                VB6Methods.Screen6.MousePointer = 0
                rst2.Close()
                rst.Close()
                Retorno = True
                Return Retorno
            End If
            rst.MoveNext()
            rst2.Close()
        End While
        rst.Close()

        ' Reached only when no match was found; it restores the current company's database before
        ' returning False.
        AbreDatabaseEmpresa(glbCdEmpresa)
        VB6Methods.Screen6.MousePointer = 0

        Return Retorno
    End Function

    ''' <summary>
    ''' Passes the hosting form to SUControlador, which exposes it through Form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
