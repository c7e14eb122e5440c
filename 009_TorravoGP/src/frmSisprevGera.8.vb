' Reads payroll and pension lookup tables for the Sisprev export and lets the user pick the
' integration text file. Each lookup function builds a query in the shared glbSQL string, runs it
' through supCreateRecordset, and reads the result from the shared glbSnapShot recordset. A later
' query overwrites both globals, so each function must read its row before the next lookup runs.
' The file-picker handler passes the dialog settings to FunSeleciona_Arquivo, splits the chosen
' path into the glfNmDiretorio and glfNmArquivo globals, and then rebuilds the textbox text from
' those parts.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6VariantMethods

Partial Class frmSisprevGera
    Inherits frmBase

    'Required by the Windows Form Designer

    Private Function FunPossuiSalarioFamilia(PMatricula, PsqContrato, PcdPessoa, PCdDependente) As String

        ' Returns "S" if the dependant has a DependenteVerba row for code 1004 or 1166 under this
        ' matricula and contract, and "N" if there is none. The parameters are concatenated
        ' straight into the SQL, so they must already be numeric text.
        glbSQL = "SELECT * FROM DependenteVerba WHERE "
        glbSQL = glbSQL & " CdMatricula = " & PMatricula
        glbSQL = glbSQL & " AND SqContrato = " & PsqContrato
        glbSQL = glbSQL & " AND CdPessoa = " & PcdPessoa
        glbSQL = glbSQL & " AND CdDependente = " & PCdDependente
        glbSQL = glbSQL & " AND CdVerba IN (1004, 1166) "

        ' Not applied to the call's result gives 0 only when the call returns -1 (True), so the
        ' row check runs only after a successful query.
        If (Not supCreateRecordset(glbSQL, 0, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   SULibrary.TipoRecordset.OpenSnapshot, _
                                   glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                FunPossuiSalarioFamilia = "S"
            Else
                FunPossuiSalarioFamilia = "N"
            End If
        End If

    End Function

    ''' <summary>
    ''' Unlike the salario-familia check, this query does not filter by person or dependant, so any
    ''' DependenteVerba row with code 1158 on the contract gives "S".
    ''' </summary>
    Private Function FunPossuiIRRF(PMatricula, PsqContrato) As String

        glbSQL = "SELECT * FROM DependenteVerba WHERE "
        glbSQL = glbSQL & " CdMatricula = " & PMatricula
        glbSQL = glbSQL & " AND SqContrato = " & PsqContrato
        glbSQL = glbSQL & " AND CdVerba = 1158 "


        If (Not supCreateRecordset(glbSQL, 0, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   SULibrary.TipoRecordset.OpenSnapshot, _
                                   glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                FunPossuiIRRF = "S"
            Else
                FunPossuiIRRF = "N"
            End If
        End If

    End Function

    ''' <summary>
    ''' Maps the GP retirement type to a Sisprev benefit code by reading CdTipoBeneficio from the
    ''' first matching row. If there is no row, the Short result keeps its default of 0.
    ''' </summary>
    Private Function FunRetornaTipoAposentadoriaDePara(PTipoAposentadoria) As Short

        glbSQL = "SELECT * FROM SisprevTipoBenefxTipoAposentadoriaGP WHERE CdTipoAposentadoriaGP = " & PTipoAposentadoria

        If (Not supCreateRecordset(glbSQL, 0, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   SULibrary.TipoRecordset.OpenSnapshot, _
                                   glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then FunRetornaTipoAposentadoriaDePara = glbSnapShot("CdTipoBeneficio").Value
        End If

    End Function

    ''' <summary>
    ''' Maps the GP dependency degree to cdParentesco. As with the other Short lookups, no match
    ''' returns 0.
    ''' </summary>
    Private Function FunRetornaDeParaGrauDependencia(PGrauDependencia) As Short

        glbSQL = "SELECT * FROM SisprevParentescoxRelacaoDependenciaGP WHERE CdGrauDependenciaGP = " & PGrauDependencia

        If (Not supCreateRecordset(glbSQL, 0, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   SULibrary.TipoRecordset.OpenSnapshot, _
                                   glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then FunRetornaDeParaGrauDependencia = glbSnapShot("cdParentesco").Value
        End If


    End Function




    ''' <summary>
    ''' Returns the inPublicoPrivada flag stored for the GP company type. If there is no match, the
    ''' String result is Nothing.
    ''' </summary>
    Private Function FunRetornaDeParaPuBlicoPrivado(PTipoEmpresa) As String

        glbSQL = "SELECT * FROM SisprevTipoEmpresaGPPublicaPrivada WHERE CdTipoEmpresaGP = " & PTipoEmpresa

        If (Not supCreateRecordset(glbSQL, 0, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   SULibrary.TipoRecordset.OpenSnapshot, _
                                   glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then FunRetornaDeParaPuBlicoPrivado = glbSnapShot("inPublicoPrivada").Value
        End If

    End Function


    ''' <summary>
    ''' A cargo is treated as a teacher post only by having a row in SisprevCargosGPxProfessor; the
    ''' row's columns are never read.
    ''' </summary>
    Private Function FunRetornaDeParaCargoProfessor(pCargo) As String

        glbSQL = "SELECT * FROM SisprevCargosGPxProfessor WHERE CdCargoGP = " & pCargo

        If (Not supCreateRecordset(glbSQL, 0, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   SULibrary.TipoRecordset.OpenSnapshot, _
                                   glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                FunRetornaDeParaCargoProfessor = "S"
            Else
                FunRetornaDeParaCargoProfessor = "N"
            End If
        End If

    End Function

    ''' <summary>
    ''' Takes dtInicio from whichever plan-type-1 history row the recordset yields first and formats
    ''' it as dd/mm/yyyy text. The query has no ORDER BY, so that row's position is not fixed.
    ''' </summary>
    Private Function FunRetornaDataHistoricoPrevidencia(PMatricula, PContrato) As String

        glbSQL = "SELECT * FROM HistoricoFundoPrevidencia H "
        glbSQL = glbSQL & " INNER JOIN TipoFundoPrevidencia T ON (H.CdFundoPrevidencia = T.CdFundoPrevidencia)"
        glbSQL = glbSQL & " WHERE CdTipoPlano = 1 AND cdMatricula = " & PMatricula & " AND sqContrato = " & PContrato

        If (Not supCreateRecordset(glbSQL, 0, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   SULibrary.TipoRecordset.OpenSnapshot, _
                                   glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then FunRetornaDataHistoricoPrevidencia = VBLibrary.VB6Methods.Format6(glbSnapShot("dtInicio").Value, "dd/mm/yyyy", 0, 0)
        End If

    End Function

    Private Function FunSeleciona_Arquivo(pFlags, pDefaultExt, pFilename, pDialogTitle, pFilterIndex,
                                          pFilter, pAction) As Short
        ' Starts at -1 (success). Every failure path sets 0, so callers can test the result with
        ' Not.
        FunSeleciona_Arquivo = -1

        While True

            ' Errors are suppressed so that a cancelled dialog, which CancelError turns into an
            ' error, can be detected through Err.Number below.
            On Error Resume Next

            cmd.CancelError = True
            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            cmd.InitDir = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0)
            cmd.Action = pAction

            If Err.Number <> 0 Then
                FunSeleciona_Arquivo = 0
                Exit Function
            End If

            If cmd.FileName = "" Then
                FunSeleciona_Arquivo = 0
                Exit Function
            End If

            ' The extension check is a case-insensitive substring search anywhere in the name, so
            ' "arq.TXT" passes. A mismatch warns the user and shows the dialog again instead of
            ' returning.
            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbExclamation)

                Continue While

            End If


            Exit While
        End While

        On Error Resume Next

        ' For actions above 1 the chosen file must already exist. Dir6 returning an empty string
        ' turns the result into 0.
        If pAction > 1 Then

            If VBLibrary.VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then FunSeleciona_Arquivo = 0

        End If

    End Function

    ''' <summary>
    ''' Rewrites glfRegistro in place, dropping carriage return, line feed, backspace and tab
    ''' characters. Every other character keeps its order.
    ''' </summary>
    Private Sub SubTiraEnter()

        Dim lID As Short
        Dim lNewReg As String

        lNewReg = ""
        For lID = 1 To VBLibrary.VB6Methods.Len6(glfRegistro)

            If Mid(glfRegistro, lID, 1) <> Chr(13) And
               Mid(glfRegistro, lID, 1) <> Chr(10) And
               Mid(glfRegistro, lID, 1) <> Chr(8) And
               Mid(glfRegistro, lID, 1) <> Chr(9) Then
                lNewReg = lNewReg & Mid(glfRegistro, lID, 1)
            End If

        Next

        glfRegistro = lNewReg

    End Sub

    Private Sub txtNMArquivo_ButtonClick()

        Dim I As Short

        Dim lvalStyle As Integer
        Dim lvalDefaultExt As String
        Dim lvalFileName As String
        Dim lvalDialogTitle As String
        Dim lvalFilterIndex As Short
        Dim lvalFilter As String
        Dim lvalAction As Short

        lvalDefaultExt = ""
        lvalFileName = ""
        lvalDialogTitle = ""
        lvalFilterIndex = 0
        lvalFilter = ""

        Try
            VBLibrary.VB6Methods.DoEvents6()

            ' Prefills the dialog with the first eight characters of the current glfTxtNomeArq
            ' plus ".txt", and uses action 1 for the dialog.
            lvalStyle = &H800

            lvalDefaultExt = "txt"
            lvalFileName = Mid(glfTxtNomeArq, 1, 8) & ".txt"
            lvalDialogTitle = "Nome do Arquivo para Integração "
            lvalFilterIndex = 1
            lvalFilter = "Arq. p/Integração (*.TXT)"
            lvalAction = 1


            glfDrive = Strings.Left(CurDir6(""), 2)
            glfNmDiretorio = CurDir6("")

            ' FunSeleciona_Arquivo returns the Short values -1 or 0. Not -1 is 0 (False), so the
            ' path is taken. Not 0 is -1 (True), so the fields are cleared.
            If Not FunSeleciona_Arquivo(lvalStyle, lvalDefaultExt, lvalFileName, lvalDialogTitle, lvalFilterIndex, lvalFilter, lvalAction) Then
                txtNMArquivo.Text = ""
                glfTxtNomeArq = ""
            Else

                txtNMArquivo.Text = cmd.FileName

                glfNmDiretorio = " "
                glfNmArquivo = " "
                ' Scans backward from the end of the text. InStr looks for a backslash at or after
                ' position I, so the first hit is the last backslash. For "C:\dados\arq.txt" it
                ' stops at I = 9, giving directory "C:\dados\" and file "arq.txt".
                I = VBLibrary.VB6Methods.Len6(txtNMArquivo.Text)
                While I >= 1
                    If InStr(I, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                        glfNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(I, txtNMArquivo.Text, "\", CompareMethod.Text))
                        glfNmArquivo = Mid(txtNMArquivo.Text, VBLibrary.VB6Methods.Len6(glfNmDiretorio) + 1, VBLibrary.VB6Methods.Len6(txtNMArquivo.Text))
                        Exit While
                    End If

                    I = I - 1
                End While

                glfTxtNomeArq = glfNmArquivo

                If glfNmDiretorio = "" Then

                    glfNmDiretorio = CurDir6("")
                End If

                ' Appends ".txt" only when the name lacks it in any letter case, then rejoins
                ' directory and name. A separator is added only if the directory does not already
                ' end in one.
                If InStr(1, glfTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                    glfTxtNomeArq = glfTxtNomeArq & ".txt"
                End If

                If Strings.Right(glfNmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = glfNmDiretorio & Trim(glfTxtNomeArq)
                Else
                    txtNMArquivo.Text = glfNmDiretorio & "\" & Trim(glfTxtNomeArq)
                End If

            End If

            ' After the path is set, supVoltaCampo is called on the textbox and a TAB keystroke is
            ' sent, so focus moves to the next control.
            supVoltaCampo(txtNMArquivo)
            modRotinas.SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub txtNMArquivo_Enter() Handles txtNMArquivo.Enter

        Try
            ' On entering the textbox, glfNmArquivo is set to the remembered directory.
            glfNmArquivo = glfNmDiretorio
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Frame3D1 = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Frame3D1_002, Frame3D1_001})
        Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_001, Label1_000})
        lblComum = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblComum_001})
        Me.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose. The base class is disposed in both
        ' cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
