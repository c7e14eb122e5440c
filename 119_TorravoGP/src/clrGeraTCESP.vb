' Builds three fixed-width TCE integration text files for one competence month. Active employees
' get one line each, written straight to the file the user names, which must end in ATI.TXT.
' Inactive and pensioner lines are held in arrays and written afterwards to the prefix plus
' INA.TXT and the prefix plus PEN.TXT in the company folder. Form_Load loads the state code and
' the calculation type, the selection dialog fills dadosSelecaoFuncionario, and the Gera button
' runs sbbButtonBar_Grava, which checks the installation tables and the file name and then passes
' each selected employee to GravaArquivo. GravaArquivo picks GravaAtivo, GravaInativo or
' GravaPensionista, which build LocRegistro field by field after the Le* helpers have filled the
' shared value, spouse and children fields, and every file is written through channel 1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary

''' <summary>
''' Controller attached to an SUControls form through the base class; the Public WithEvents fields
''' hold the form controls that the routines below read and update.
''' </summary>
Public Class clrGeraTCESP
	Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Selection parameters shared with the frmSeleciona dialog; sbbButtonBar_Grava reads the
    ''' organogram, the levels, dtAte and the flags from it to build the employee query.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
	Private locData As Object
	''' <summary>
	''' Handle from FreeFile6, used only to test whether the chosen file exists and to create or
	''' truncate it; the records themselves are written through the fixed channel 1.
	''' </summary>
	Private locNumeroArquivo As Short
    Private locNomeArquivo As String = ""
    ''' <summary>
    ''' Prefix typed before ATI.TXT in the chosen file name, e.g. XYZ for ...\XYZATI.TXT; it also
    ''' names the INA and PEN files.
    ''' </summary>
    Private LocNmxArquivo As String = ""
    Private LocNm1Arquivo As New VBLibrary.VB6FixedString(4)
    Private LocNm2Arquivo As New VBLibrary.VB6FixedString(8)
    ''' <summary>
    ''' Record under construction: each Grava* writer starts it with a five-digit sequence number
    ''' and appends fixed-width fields to it; CompletaComBrancos and CompletaComZero also append to
    ''' it.
    ''' </summary>
    Private LocRegistro As String = ""
	Private locDtCompetencia As Object
    Private LocNmDiretorio As String = ""
    ''' <summary>
    ''' Name part of the chosen path after the last backslash, held as an 11-character fixed string,
    ''' which is why its length is measured after Trim.
    ''' </summary>
    Private LocNmArquivo As New VBLibrary.VB6FixedString(11)
	Private LocTemErro As Object
	Private LocInExiste As Short
	Private snpFuncionario As VBLibrary.DAORecordset
	Private snpBeneficiario As VBLibrary.DAORecordset
	Private snpFicha As VBLibrary.DAORecordset
	Private snpConjuge As VBLibrary.DAORecordset
	Private snpDependente As VBLibrary.DAORecordset
	Private snpInstalacao As VBLibrary.DAORecordset
	Private snpwk As VBLibrary.DAORecordset
    Private locNome As String = ""
	''' <summary>
	''' Deepest lotação level to report: the larger of the totalization and page-break levels from
	''' the selection; 0 means no lotação prefix column is added to the query.
	''' </summary>
	Private locRetorno As Short
    Private locMascara As String = ""
	''' <summary>
	''' Length of a lotação code cut at level locRetorno, used as the substring length of the extra
	''' x column.
	''' </summary>
	Private LocTamanhoMascara As Short
	''' <summary>
	''' Loop counter shared by the array-writing loops in sbbButtonBar_Grava and by LimpaCampo and
	''' LimpaNome, so none of these may run inside another.
	''' </summary>
	Private locContador As Short
    Private LocStringNova As String = ""
	''' <summary>
	''' Cancel flag: set to -1 by the Cancela button or by Esc, polled once per employee by the
	''' generation loop, which asks for confirmation and resets it to 0 if the user declines.
	''' </summary>
	Private loccancela As Short
    Private LocNomeTabela As String = ""
	''' <summary>
	''' Progress step per employee in percent, 100 / RecordCount; with 400 employees each row adds
	''' 0.25.
	''' </summary>
	Private LocPcProgresso As Double
	Private LocCdContador As Short
	Private LocCdContador1 As Short
    Private locString As String = ""
	''' <summary>
	''' Running sequence numbers for the three record types, formatted as five digits at the start
	''' of each line; reset in sbbButtonBar_Limpa, and as Short they can count up to 32767.
	''' </summary>
	Private LocTotalAtivo As Short
	Private LocTotalInativo As Short
	Private LocTotalPensionista As Short
	''' <summary>
	''' Sum of VlMensal for the current person, filled by LeFicha, LeFicha1 or LeFicha2 and then cut
	''' to its integer part by the writers.
	''' </summary>
	Private locVencimentos As Decimal
	''' <summary>
	''' Calculation type code sent to every FichaFinanceira query; TesteTpCalculo sets it from the
	''' combo text and falls back to 9.
	''' </summary>
	Private locTpCalculo As Short
    ''' <summary>
    ''' Two-letter state code of the company's filial, used to pick the InstalacaoVerbasTCE rows.
    ''' </summary>
    Private locUF As New VBLibrary.VB6FixedString(2)
    ''' <summary>
    ''' Base name used by txtNMArquivoIntegracao_Enter to build the default path; switched to the
    ''' prefix plus INA and then PEN before the second and third files.
    ''' </summary>
    Private locTxtNomeArq As String = ""
	''' <summary>
	''' Buffered inactive and pensioner lines; ReDim (0) leaves index 0 empty, entries are appended
	''' from 1 and written out from 1 to UBound after the employee loop.
	''' </summary>
	Private locInativo() As String
	Private locPensionista() As String
    Private locA As String = ""
	''' <summary>
	''' Read from InstalacaoTCESP: when locInProcuraInativo is 1, an employee whose vínculo code
	''' equals locCdVinculoInativo is treated as inactive; both are 0 when the columns are null.
	''' </summary>
	Private locCdVinculoInativo As Short
	Private locInProcuraInativo As Short
	''' <summary>
	''' Dates filled by LeConjuge and the dependent lookups, which reset them to 0 first, so a
	''' person with no match falls into the writers' eight-zeros branch.
	''' </summary>
	Private locDtNascimentoConjuge As Object
	Private locDtNascimentoCacula As Object
	''' <summary>
	''' Number of distinct dependent birth dates counted by the last lookup, written as a single
	''' digit.
	''' </summary>
	Private locNrFilhos As Short
	''' <summary>
	''' Months of fund membership from LeHistorico, written as three digits.
	''' </summary>
	Private locTempo As Short
	''' <summary>
	''' Pensioner birth and inclusion dates, set by GravaArquivo in the situação 3 case and cleared
	''' to an empty string before each employee is classified.
	''' </summary>
	Private locDtNascimentoBen As Object
	Private locDtInclusaoBen As Object
	''' <summary>
	''' Competence date as dd/mm/yyyy text; GravaArquivo compares LocDtInicio with the transfer
	''' date.
	''' </summary>
	Private LocDtFim As Object
	Private LocDtInicio As Object

    Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask
    Public WithEvents cboTipoCalculo As SUControls.ISUComboBox
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents MskDtNumerica As SUControls.ISUMask
	
	Private Sub AbreArquivo()
		
		' Channel 1 is the one every writer prints to; closing it first lets the same number be
		' reopened for the ativo, INA and PEN files in turn, and OpenMode.Output creates the file
		' or empties an existing one.
		VBLibrary.VB6FileMethods.FileClose6(1)

        Err.Number = 0
		VBLibrary.VB6FileMethods.FileOpen6(1, VB.Trim(txtNMArquivoIntegracao.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		
		If Err.Number Then
			Exit Sub
		End If
		
	End Sub
	''' <summary>
	''' Fills the calculation-type combo from TipoCalculo restricted to code 9 and selects the first
	''' entry when nothing is selected, then derives locTpCalculo from that text through
	''' TesteTpCalculo. If the query cannot be created, the combo is left as it was.
	''' </summary>
	Private Sub carregaTpCalculo()
		
		Dim snpTpCalculo As VBLibrary.DAORecordset
		
		glbSQL = "select * from TipoCalculo "
		glbSQL = glbSQL & " where cdTipoCalculo = 9 "
		glbSQL = glbSQL & " order by cdtipoCalculo ASC"
		If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoSnapShot, glbPlataforma, snpTpCalculo) Then
			Exit Sub
		End If
		
		cboTipoCalculo.Clear()
		While Not (snpTpCalculo.EOF)
			cboTipoCalculo.AddItem(snpTpCalculo("dsTipoCalculo").Value, -1)
			snpTpCalculo.MoveNext()
		End While
		
		snpTpCalculo.Close()
		
		If cboTipoCalculo.ListIndex = -1 Then
			cboTipoCalculo.ListIndex = 0
		End If
		
		TesteTpCalculo()
		
	End Sub

    ''' <summary>
    ''' F2 is turned into F4, the key that drops down a Windows combo box list.
    ''' </summary>
    Public Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            If KeyCode = System.Windows.Forms.Keys.F2 Then
                modRotinas.SendKeys("{F4}", False)
            End If

        Catch e As Exception

            supTrataErro(Err)

        End Try

    End Sub
	
	''' <summary>
	''' After validation, re-reads the code for the chosen description so later FichaFinanceira
	''' queries use it.
	''' </summary>
	Public Sub cboTipoCalculo_Leave()

        Try
			If Not supValidaCampo(cboTipoCalculo) Then
                Exit Sub
			End If
			
			TesteTpCalculo()


        Catch ex As Exception

            supTrataErro(Err)

        End Try


    End Sub
	''' <summary>
	''' Opens the file dialog with TCEATI.TXT as the suggested name; a cancel or error clears the
	''' field, otherwise the chosen path is copied in, and a TAB moves focus on.
	''' </summary>
	Public Sub txtNMArquivoIntegracao_ButtonClick()
		
		Dim intFlags As Integer
        Dim strDefaultExt As String = ""
        Dim strFilename As String = ""
        Dim strDialogTitle As String = ""
		Dim shtFilterIndex As Short
        Dim strFilter As String = ""
		Dim shtAction As Short
		
        Try
			
            VBLibrary.VB6Methods.DoEvents6()
			
			' The flag value, extension, filter and action are passed unchanged to
			' Seleciona_Arquivo; with action 1 it does not require the file to exist.
			intFlags = 2048
            strDefaultExt = "TXT"
            strFilename = "TCEATI.TXT"
            ' Keeps the default base name in step with the suggested file name, so
            ' txtNMArquivoIntegracao_Enter rebuilds the same path.
            locTxtNomeArq = "TCEATI"
            strDialogTitle = "Nome do Arquivo para Integração TCE"
            shtFilterIndex = 1
            strFilter = "Arq. p/Integração TCE (*.TXT)"
            shtAction = 1
			
			If Not Seleciona_Arquivo(intFlags, strDefaultExt, strFilename, strDialogTitle, shtFilterIndex, strFilter, shtAction) Then
				txtNMArquivoIntegracao.Clear()
			Else
                Me.txtNMArquivoIntegracao.Text = cmd.FileName
			End If
			
			supVoltaCampo(txtNMArquivoIntegracao)
			
			modRotinas.SendKeys("{TAB}", False)
			
        Catch e As Exception

            supTrataErro(Err)

        End Try

	End Sub

    ''' <summary>
    ''' Routes the button-bar keys Seleciona, Cancela and Gera; any other key is ignored. Errors are
    ''' shown as a translated message rather than going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()

                Case "Cancela"
                    cmdCancela_Click()

                Case "Gera"
                    sbbButtonBar_Grava()

            End Select

        Catch e As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
	
	''' <summary>
	''' Only raises the flag; the generation loop notices it before the next employee.
	''' </summary>
	Private Sub cmdCancela_Click()

        Try
            loccancela = -1

        Catch e As Exception

            supTrataErro(Err)

        End Try

	End Sub
    ''' <summary>
    ''' Runs the whole generation: validates the competence, the installation tables and the file
    ''' name, creates or replaces the ativo file and selects employees. It then writes ativo lines
    ''' while buffering inactive and pensioner lines, writes the INA and PEN files and commits. The
    ''' Sair block drops the work table, clears the form and hides the progress panels.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim SnpInstalacaoVerbasTCE As VBLibrary.DAORecordset
        Dim primeiroa As Short

        ' ConsisteData returns 0 when any competence check fails and True (-1) when all pass; it
        ' has already shown the message and moved focus.
        If LocTemErro = ConsisteData("MskDtCompetencia") Then
            Exit Sub
        End If

        ' DATA COMPETENCIA PARA COMPARACAO 
        locDtCompetencia = VBLibrary.VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText)

        ' State of the company's filial; with no row the routine ends without a message, and
        ' InstalacaoVerbasTCE rows cannot be matched without this code.
        glbSQL = "SELECT UnidadeFederacao.sgUF "
        glbSQL = glbSQL & " FROM Empresa, Filial, UnidadeFederacao where (Empresa.CdFilial = Filial.CdFilial) and (Filial.cdUF = UnidadeFederacao.cdUF) AND (Filial.cdPais = UnidadeFederacao.cdPais) "

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, SnpInstalacaoVerbasTCE) Then
            Exit Sub
        End If

        If SnpInstalacaoVerbasTCE.RecordCount = 0 Then
            SnpInstalacaoVerbasTCE.Close()
            Exit Sub
        Else
            locUF.Value = SnpInstalacaoVerbasTCE("sgUF").Value
        End If

        SnpInstalacaoVerbasTCE.Close()

        ' The inactive-detection settings come from the first InstalacaoTCESP row; nulls count as
        ' 0, which turns the vínculo rule off in GravaArquivo.
        locCdVinculoInativo = 0
        locInProcuraInativo = 0
        glbSQL = "SELECT * FROM InstalacaoTCESP"

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, SnpInstalacaoVerbasTCE) Then
            Exit Sub
        End If

        If SnpInstalacaoVerbasTCE.EOF Then
            supSMsgBox("Falta instalação dos inativos.", vbExclamation)
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            SnpInstalacaoVerbasTCE.Close()
            Exit Sub
        End If

        If IsNull(SnpInstalacaoVerbasTCE("cdVinculoInativo").Value) Then
            locCdVinculoInativo = 0
        Else
            locCdVinculoInativo = SnpInstalacaoVerbasTCE("cdVinculoInativo").Value
        End If
        If IsNull(SnpInstalacaoVerbasTCE("InProcuraInativo").Value) Then
            locInProcuraInativo = 0
        Else
            locInProcuraInativo = SnpInstalacaoVerbasTCE("InProcuraInativo").Value
        End If

        SnpInstalacaoVerbasTCE.Close()

        ' Only checks that benefit verbas (TpVerba 2) are installed for this state; LeFicha1 reads
        ' them again for each person.
        glbSQL = "SELECT * FROM InstalacaoVerbasTCE"
        glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and CdTribunal = 0 "
        glbSQL = glbSQL & " and TpVerba = 2 "
        glbSQL = glbSQL & " ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, SnpInstalacaoVerbasTCE) Then
            Exit Sub
        End If

        If SnpInstalacaoVerbasTCE.EOF Then
            supSMsgBox("Falta instalação das verbas para benefício dos inativos.", vbExclamation)
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            SnpInstalacaoVerbasTCE.Close()
            Exit Sub
        End If

        ' SE TIVER INSTALADO
        SnpInstalacaoVerbasTCE.Close()

        ' Salary verbas (TpVerba 1) must also be installed; this recordset stays open in
        ' snpInstalacao and is closed in Form_Unload.
        glbSQL = "SELECT * FROM InstalacaoVerbasTCE"
        glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and CdTribunal = 0 "
        glbSQL = glbSQL & " and TpVerba = 1 "
        glbSQL = glbSQL & " ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpInstalacao) Then
            Exit Sub
        End If

        If snpInstalacao.EOF Then
            supSMsgBox("Falta instalação das verbas para salário dos ativos.", vbExclamation)
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            snpInstalacao.Close()
            Exit Sub
        End If

        'SE TIVER INSTALADO

        If InStr(1, txtNMArquivoIntegracao.Text, ".TXT", vbTextCompare) <= 0 Then
            ' The extension test is case-insensitive and accepts .TXT anywhere in the path.
            supSMsgBox("Extensão do arquivo difere de .TXT", vbExclamation)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If


        ' Splits the path at its last backslash: scanning start positions downward, the first
        ' position from which InStr still finds a backslash is the last one. For
        ' C:\TCE\0001\XYZATI.TXT the directory is C:\TCE\0001\, the name is XYZATI.TXT and
        ' primeiroa stops at position 12. With no backslash both stay a single space, and the
        ' length check below rejects the name.
        LocNmDiretorio = " "
        LocNmArquivo.Value = " "
        For primeiroa = VBLibrary.VB6Methods.Len6(Me.txtNMArquivoIntegracao.Text) To 1 Step -1
            If InStr(primeiroa, Me.txtNMArquivoIntegracao.Text, "\", vbTextCompare) > 0 Then
                LocNmDiretorio = VB.Mid(Me.txtNMArquivoIntegracao.Text, 1, InStr(primeiroa, Me.txtNMArquivoIntegracao.Text, "\", vbTextCompare))
                LocNmArquivo.Value = VB.Mid(Me.txtNMArquivoIntegracao.Text, VBLibrary.VB6Methods.Len6(LocNmDiretorio) + 1, VBLibrary.VB6Methods.Len6(Me.txtNMArquivoIntegracao.Text))
                Exit For
            End If
        Next

        ' The name needs at least one prefix character plus ATI.TXT, i.e. 8 characters after
        ' trimming.
        If VBLibrary.VB6Methods.Len6(Trim(LocNmArquivo.Value)) < 8 Then
            supSMsgBox("Nome do arquivo deve ser composto de nome + prefixo 'ATI.TXT'", vbExclamation)
            Exit Sub
        End If

        ' Takes the last seven characters of the name: for XYZATI.TXT (length 10) Mid starts at 4
        ' and yields ATI.TXT.
        LocNm2Arquivo.Value = Mid$(LocNmArquivo.Value, VBLibrary.VB6Methods.Len6(Trim(LocNmArquivo.Value)) - 6, VBLibrary.VB6Methods.Len6(Trim(LocNmArquivo.Value)))


        If Trim(LocNm2Arquivo.Value) <> "ATI.TXT" Then
            supSMsgBox("Segundo Prefixo do arquivo difere de ATI.TXT", vbExclamation)
            Exit Sub
        End If

        ' Prefix between the last backslash and ATI.TXT: in C:\TCE\0001\XYZATI.TXT the backslash
        ' is at 12 and ATI.TXT starts at 16, so Mid takes 16 - 13 = 3 characters, XYZ.
        LocNmxArquivo = Trim(Mid$(Me.txtNMArquivoIntegracao.Text, primeiroa + 1, InStr(primeiroa, Me.txtNMArquivoIntegracao.Text, "ATI.TXT", vbTextCompare) - (InStr(primeiroa, Me.txtNMArquivoIntegracao.Text, "\", vbTextCompare) + 1)))
        If LocNmxArquivo = "" Then
            supSMsgBox("Primeiro Prefixo do arquivo falta informar", vbExclamation)
            Exit Sub
        End If
        LocNm1Arquivo.Value = Trim(Mid$(Me.txtNMArquivoIntegracao.Text, primeiroa + 1, InStr(primeiroa, Me.txtNMArquivoIntegracao.Text, "ATI.TXT", vbTextCompare) - (InStr(primeiroa, Me.txtNMArquivoIntegracao.Text, "\", vbTextCompare) + 1)))
        If LocNmArquivo.Value = "" Then
            LocNmArquivo.Value = Me.txtNMArquivoIntegracao.Text
        End If

        If VB.Left(LocNmArquivo.Value, 1) = "." Or VB.Left(LocNmArquivo.Value, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbExclamation)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        ' From here a runtime error no longer stops the routine; the file-opening steps below read
        ' Err.Number to decide what happened.
        On Error Resume Next
        ' The folder must be found by Dir6 before any file is created in it.
        If VBLibrary.VB6Methods.Dir6(LocNmDiretorio, FileAttribute.Normal) = "" Then
            supSMsgBox("O caminho informado é inválido.", vbExclamation)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        On Error Resume Next
        glbArqIntegracaoAberto = 0
        locNomeArquivo = Me.txtNMArquivoIntegracao.Text

        VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)

        ' Opening for Input works only when the file already exists, so Err.Number = 0 means an
        ' existing file and leads to the replace question.
        locNumeroArquivo = VBLibrary.VB6FileMethods.FreeFile6(0)

        LocInExiste = 0
        VBLibrary.VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number = 0 Then
            LocInExiste = -1
            If supFMsgBox("Arquivo: " & locNomeArquivo & " já existe. Deseja substituí-lo?", vbQuestion + vbYesNo, 0) = vbYes Then
                VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
                Err.Number = 0
                VBLibrary.VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number Then
                    ' Error 70 is the runtime's permission-denied error, reported to the user as
                    ' the file being held exclusively by another user.
                    If Err.Number = 70 Then
                        glbMsg = "Arquivo: " & locNomeArquivo
                        glbMsg = glbMsg & Chr(10) & " já está sendo utilizado em modo exclusivo por outro usuário."
                        supSMsgBox(glbMsg, vbCritical)
                    Else
                        supSMsgBox("Erro na criação do arquivo " & locNomeArquivo, vbExclamation)
                    End If
                    supVoltaCampo(txtNMArquivoIntegracao)
                    Exit Sub
                End If
            Else
                VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If
        Else
            ' No existing file: it is created now, so a path or permission problem is reported
            ' before any data is read.
            VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
            Err.Number = 0
            VBLibrary.VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number Then
                If Err.Number = 70 Then
                    glbMsg = "Arquivo: " & locNomeArquivo
                    glbMsg = glbMsg & Chr(10) & " já está sendo utilizado em modo exclusivo por outro usuário."
                    supSMsgBox(glbMsg, vbCritical)
                Else
                    supSMsgBox("Erro na criação do arquivo " & locNomeArquivo, vbCritical)
                End If
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If
        End If
        ' Closed again at once; the ativo lines are written later through channel 1, opened by
        ' AbreArquivo, not through locNumeroArquivo.
        VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
        glbArqIntegracaoAberto = 0

        ' Refills the field with the default company path if it is empty; the check below requires
        ' a name before processing starts.
        txtNMArquivoIntegracao_Enter()

        If Me.txtNMArquivoIntegracao.Text = "" Then
            supSMsgBox("Arquivo de destino Inexistente", vbExclamation)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        pnlProcesso.Visible = True
        pnlProgresso.Visible = True
        pnlProcesso.Caption = "Selecionando"
        pnlProcesso.Refresh()

        pnlProgresso.FloodPercent = 0
        LocPcProgresso = 0
        LocCdContador = 0
        loccancela = 0

        ' Both buttons stay disabled for the rest of the run.
        sbbButtonBar.Buttons("Gera").Enabled = False
        sbbButtonBar.Buttons("Seleciona").Enabled = False

        ' CARREGA ORGANOGRAMA
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' With no organogram chosen in the selection, the principal one is used.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        ' The mask gives the lotação code layout; locRetorno is the deeper of the totalization and
        ' page-break levels, and LocTamanhoMascara is the length of a lotação code cut at that
        ' level, used for the x column.
        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        locRetorno = dadosSelecaoFuncionario.nrNivelTotalizacao
        If IsNothing(dadosSelecaoFuncionario.nrNivelSaltoPagina) = False Then
            If dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao Then
                locRetorno = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If
        End If
        LocTamanhoMascara = 0
        If locRetorno > 0 Then
            LocTamanhoMascara = VBLibrary.VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locRetorno))
        End If

        '-> Verifica o funcionário que satisfazem os parâmetros da tela

        LocNomeTabela = "Funcionario"
        ' The Funcionario table is queried directly only when the selection ends in the reference
        ' month and neither the cedência nor the função option is on. Otherwise a work table named
        ' Work plus the Timer seconds in six digits (e.g. Work045296 around 12:34:56) is built and
        ' substituted into the query.
        If VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            LocNomeTabela = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000")
            ' ---- Monta Work de Funcionário para Seleção
            subTabWorkFuncionarioCriacao(LocNomeTabela, dadosSelecaoFuncionario, False, False, False)
        End If


        ' One row per employee contract, ordered by CPF, admission, matricula and contract, so
        ' several contracts of the same person come out together.
        glbSQL = "SELECT Pessoa.NrCPF, Funcionario.DtAdmissao, Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.CdPessoa, Pessoa.Nmfuncionario, Pessoa.DtNascimento, "
        glbSQL = glbSQL & "Funcionario.DtRescisao, Funcionario.CdAdmissao,  Funcionario.DtAposentadoria, "
        glbSQL = glbSQL & "Funcionario.cdFilial, cdCargo, Pessoa.TpSexo, Funcionario.cdVinculoEmpregaticio, Funcionario.InContribuiInss, "
        glbSQL = glbSQL & "Funcionario.CdLocal, Lotacao.cdLotacao, Lotacao.NmLotacao, Funcionario.InSituacaoFuncional "
        If locRetorno > 0 Then
            glbSQL = glbSQL & ", substring(Lotacao.cdLotacao,1, " & LocTamanhoMascara & ") as x "
        End If
        glbSQL = glbSQL & " FROM Empresa, Funcionario, Pessoa,"
        glbSQL = glbSQL & " Lotacao, Filial"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND   Funcionario.CdFilial = Filial.CdFilial"
        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & funSQLSelecao(LocNomeTabela, dadosSelecaoFuncionario)

        If LocNomeTabela <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(LocNomeTabela, glbSQL)
        End If

        glbSQL = glbSQL & " order by Pessoa.NrCPF, Funcionario.DtAdmissao, Funcionario.CdMatricula, Funcionario.SqContrato"

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpFuncionario) Then
            Exit Sub
        End If

        If snpFuncionario.EOF Then
            supSMsgBox("Não há dados para processamento", vbExclamation)
            GoTo Sair
        End If

        pnlProcesso.Caption = "Gerando Arquivo "
        pnlProcesso.Refresh()

        pnlProgresso.FloodPercent = 0
        LocPcProgresso = 0
        LocCdContador = 0

        ' ----- Guarda o percentual a cada transação
        LocPcProgresso = 100 / snpFuncionario.RecordCount

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Everything up to supCommitTrans runs in one transaction, which is rolled back when the
        ' user confirms a cancel.
        supBeginTrans()


        While Not snpFuncionario.EOF
            LocCdContador += 1
            pnlProgresso.FloodPercent = CShort(LocCdContador * LocPcProgresso)

            ' Cancel is checked once per employee; answering No clears the flag and the loop goes
            ' on.
            If loccancela = -1 Then
                If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                    supRollback()
                    GoTo Sair
                End If
                loccancela = 0
            End If

            ' Employees with no FichaFinanceira row for the calculation type and competence are
            ' skipped; the date is sent as a #mm/dd/yyyy# literal, e.g. #03/01/2024# for March
            ' 2024.
            glbSQL = "SELECT VlMensal FROM FichaFinanceira "
            glbSQL = glbSQL & " where CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            glbSQL = glbSQL & " AND DtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#"

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                GoTo Prox0
            End If

            glbSnapShot.Close()

            ' Channel 1 is opened on the ativo file only while its length reads 0; once lines have
            ' been written it stays open for the rest of the loop.
            If VBLibrary.VB6FileMethods.LOF6(1) = 0 Then
                AbreArquivo()
            End If

            ' GravaArquivo decides whether this employee goes to the ativo file, the inactive
            ' buffer, the pensioner buffer or nowhere.
            GravaArquivo()

Prox0:
            snpFuncionario.MoveNext()


        End While

        ' The ativo file is complete; channel 1 is reused for the buffered files.
        VBLibrary.VB6FileMethods.FileClose6(1)

        snpFuncionario.Close()
        snpBeneficiario.Close()

        ' INATIVOS
        locTxtNomeArq = LocNmxArquivo & "INA"

        ' INA and PEN files go to glbPathDatabase plus the four-digit company folder (company 7
        ' gives ...\0007\XYZINA.TXT), not to the folder chosen for the ativo file. The path is put
        ' in the text box because AbreArquivo opens whatever that box holds.
        If VB.Right(glbPathDatabase, 1) = "\" Then
            Me.txtNMArquivoIntegracao.Text = glbPathDatabase & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
        Else
            Me.txtNMArquivoIntegracao.Text = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
        End If

        AbreArquivo()

        ' Starts at 1 because index 0 is the empty slot left by ReDim (0); with no inactive
        ' employees UBound is 0 and the file is created empty.
        For locContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(locInativo, 1)
            LocRegistro = locInativo(locContador)
            VBLibrary.VB6FileMethods.FilePrintLine6(1, LocRegistro)
        Next

        VBLibrary.VB6FileMethods.FileClose6(1)

        ' PENSIONISTAS
        locTxtNomeArq = LocNmxArquivo & "PEN"

        If VB.Right(glbPathDatabase, 1) = "\" Then
            Me.txtNMArquivoIntegracao.Text = glbPathDatabase & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
        Else
            Me.txtNMArquivoIntegracao.Text = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
        End If

        AbreArquivo()

        ' Same for pensioners; with none found, the PEN file is created empty.
        For locContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(locPensionista, 1)
            LocRegistro = locPensionista(locContador)
            VBLibrary.VB6FileMethods.FilePrintLine6(1, LocRegistro)
        Next

        VBLibrary.VB6FileMethods.FileClose6(1)

        ' The log entry and the commit happen only after all three files are written.
        supLogAtualizacao("Grava", "INC GERA TC-SP:")

        supCommitTrans()

        supSMsgBox("Processo de geração concluído.", vbInformation)

Sair:

        ' The temporary work table is dropped only when one was created.
        If LocNomeTabela <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(LocNomeTabela)
        End If

        supLimpaForm(MyBase.Form)
        pnlProgresso.Visible = False
        pnlProcesso.Visible = False
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErroTrata:

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(MyBase.Form)

    End Sub
	''' <summary>
	''' Resets the screen for a new run: the competence follows the selection's dtAte and cannot be
	''' edited, the sequence counters restart at 0, the calculation type is reloaded and both
	''' buffers go back to a single empty slot.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()

        Try
            LimpaFormNovo(MyBase.Form)

            mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            mskdtCompetencia.Enabled = False

            LocTotalAtivo = 0
            LocTotalInativo = 0
            LocTotalPensionista = 0
            locVencimentos = 0

            carregaTpCalculo()

            pnlProgresso.FloodPercent = 0
            pnlProcesso.Visible = False
            pnlProgresso.Visible = False

            locTxtNomeArq = "TCEATI"

            ReDim locInativo(0)
            ReDim locPensionista(0)
            supVoltaCampo(cboTipoCalculo)

        Catch e As Exception

            supTrataErro(Err)

        End Try

    End Sub
	
	''' <summary>
	''' Sets inIncluiDemitidos to S and the display flags to N, shows the selection dialog, then
	''' copies its final date into the competence mask and locDtCompetencia.
	''' </summary>
	Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            Me.mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            locDtCompetencia = dadosSelecaoFuncionario.dtAte


        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub
	
	''' <summary>
	''' Left-pads parCampo with spaces to ParTamanho and appends it to LocRegistro; a longer value
	''' is appended whole, not cut, so the field then exceeds its width. E.g. ("AB", 5) appends
	''' three spaces and AB.
	''' </summary>
	Private Sub CompletaComBrancos(ByVal parCampo As Object, ByVal ParTamanho As Object)
		
		If VBLibrary.VB6Methods.Len6(parCampo) < ParTamanho Then
			LocRegistro = LocRegistro & Space(ParTamanho - VBLibrary.VB6Methods.Len6(parCampo))
			LocRegistro = LocRegistro + parCampo
		Else
			LocRegistro = LocRegistro + parCampo
		End If
		
	End Sub
	
	''' <summary>
	''' Same with zeros: ("42", 5) appends 00042.
	''' </summary>
	Private Sub CompletaComZero(ByVal parCampo As Object, ByVal ParTamanho As Object)
		
		If VBLibrary.VB6Methods.Len6(parCampo) < ParTamanho Then
            LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6((ParTamanho - VBLibrary.VB6Methods.Len6(parCampo)), "0")
			LocRegistro = LocRegistro + parCampo
		Else
			LocRegistro = LocRegistro + parCampo
		End If
		
	End Sub
	
	
	''' <summary>
	''' Validates the mm/yyyy competence text: it must form a date with day 01, the month may not
	''' exceed 13, the year may not be later than the current year, and month 13 needs a year of at
	''' least 1998. Returns True (-1) when every check passes; otherwise it shows a message, moves
	''' focus to Seleciona and returns 0. ParNomeCampo is not read.
	''' </summary>
	Private Function ConsisteData(ByVal ParNomeCampo As String) As Short

		ConsisteData = True

        If Not VBLibrary.VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then
            supSMsgBox("Data Competência inválida!", vbExclamation)
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function

        ElseIf Val(VB.Mid(mskdtCompetencia.FormattedText, 1, 2)) > 13 Then

            supSMsgBox("Mes Competência fora do limite", vbExclamation)
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function

        ElseIf Val(VB.Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(VB.Now) Then

            supSMsgBox("Ano Competência maior que ano corrente", vbExclamation)
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function

        End If

        ' Month 13 passes the range check above only from 1998 on.
        If Val(VB.Mid(mskdtCompetencia.Text, 1, 2)) = 13 Then
            If Val(VB.Mid(mskdtCompetencia.FormattedText, 4, 4)) < 1998 Then
                supSMsgBox("Para Mes Competência " & Val(VB.Mid(mskdtCompetencia.Text, 1, 2)) & ", ano deve ser igual ou superior a 1998", vbExclamation)
                ConsisteData = 0
                supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
                Exit Function
            End If
        End If

	End Function
	
    ''' <summary>
    ''' Esc requests a cancel only while the processing panel is visible, i.e. during generation.
    ''' </summary>
    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            If KeyCode = 27 AndAlso pnlProcesso.Visible = True Then
                loccancela = -1
            End If

        Catch e As Exception

            supTrataErro(Err)

        End Try

    End Sub


    ''' <summary>
    ''' Limpa_form loads the state code and empties the buffers, carregaTpCalculo then sets
    ''' locTpCalculo, and the competence defaults to the reference date glbDtRef.
    ''' </summary>
    Public Sub Form_Load()

        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(MyBase.Form)

            Limpa_form()

            carregaTpCalculo()

            dadosSelecaoFuncionario.dtAte = glbDtRef

            locDtCompetencia = glbDtRef
            mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(glbDtRef), "mm/yyyy")
            locTxtNomeArq = "TCEATI"

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception

            supTrataErro(Err)

        End Try

    End Sub


    Public Sub Form_Paint()

    End Sub
    Public Sub Form_Unload(ByRef Cancel As Short)

        ' Some of these recordsets may never have been opened; On Error Resume Next lets the
        ' remaining Close calls run.
        On Error Resume Next

        snpInstalacao.Close()
        snpFicha.Close()
        snpFuncionario.Close()
        snpBeneficiario.Close()
        snpConjuge.Close()
        snpDependente.Close()
        snpWork.Close()

    End Sub
	
	''' <summary>
	''' Maps accented Latin letters to their unaccented capitals, º to O and ª to A, replaces any
	''' other character outside ASCII 32–126 with a space and upper-cases the result, so "São João
	''' nº1" becomes "SAO JOAO NO1".
	''' </summary>
	Private Function funTiraAcentuacao(ByVal pLinha As Object) As Object
		
		Dim intCont As Short
        Dim cara As String = ""
        Dim linha As String = ""
		
        For intCont = 1 To VBLibrary.VB6Methods.Len6(pLinha)
            On Error GoTo ErroTrata
            On Error Resume Next
            cara = Mid(pLinha, intCont, 1)

            Select Case cara
                Case "á", "à", "â", "ä", "ã"
                    cara = "A"
                Case "Á", "À", "Â", "Ä", "Ã"
                    cara = "A"
                Case "é", "è", "ê", "ë"
                    cara = "E"
                Case "É", "È", "Ê", "Ë"
                    cara = "E"
                Case "í", "ì", "î", "ï"
                    cara = "I"
                Case "Í", "Ì", "Î", "Ï"
                    cara = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    cara = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    cara = "O"
                Case "ú", "ù", "û", "ü"
                    cara = "U"
                Case "Ú", "Ù", "Û", "Ü"
                    cara = "U"
                Case "ý", "ÿ"
                    cara = "Y"
                Case "Ý"
                    cara = "Y"
                Case "ç"
                    cara = "C"
                Case "Ç"
                    cara = "C"
                Case "ñ"
                    cara = "N"
                Case "Ñ"
                    cara = "N"
                Case "º"
                    cara = "O"
                Case "ª"
                    cara = "A"
                Case Else
                    If Asc(cara) > 31 And Asc(cara) < 127 Then
                    Else
                        cara = " "
                    End If
            End Select

            linha = linha & cara

        Next

        funTiraAcentuacao = UCase(linha)

        Exit Function

ErroTrata:

        supSMsgBox("Ocorreu um erro na conversão da acentuação!", vbCritical)

	End Function
	
	''' <summary>
	''' Classifies the current snpFuncionario row and calls one writer or none. An entry transfer
	''' (TpTransferencia E, inTransferencia O) dated after the competence start excludes the
	''' employee. Situação 3 goes to GravaPensionista only when admission falls exactly on the
	''' competence date; with locInProcuraInativo = 1 the vínculo code marks inactives, otherwise
	''' situação 2 does. Everyone else is written as active unless rescinded before the competence.
	''' </summary>
	Private Sub GravaArquivo()
		
        ' Under On Error Resume Next, an error inside a writer abandons that writer and execution
        ' continues after the call in this routine.
        On Error Resume Next
        LocDtInicio = VBLibrary.VB6Methods.Format6(locDtCompetencia, "dd/mm/yyyy")
        LocDtFim = VBLibrary.VB6Methods.Format6(locDtCompetencia, "dd/mm/yyyy")


        '   Enquanto data de transferencia é maior que o primeiro dia deste mes, não salva

        glbSQL = "SELECT  DtTransferencia, inTransferencia "
        glbSQL = glbSQL & " FROM HistoricoLotacao "
        glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
        glbSQL = glbSQL & " AND HistoricoLotacao.inTransferencia = " & Chr(34) & "O" & Chr(34)

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        ' Only the first transfer row returned is compared.
        If Not glbSnapShot.EOF Then

            If VBLibrary.VB6Methods.CDate6(LocDtInicio) < VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value) Then
                glbSnapShot.Close()
                Exit Sub
            End If

        End If

        glbSnapShot.Close()

        locDtNascimentoBen = ""
        locDtInclusaoBen = ""

        'Transferidos
        If snpFuncionario("inSituacaoFuncional").Value = 3 Then
            ' The two tests together let through only an admission equal to the competence date,
            ' e.g. 01/03/2024 for March 2024; 02/03/2024 is excluded.
            If VBLibrary.VB6Methods.CDate6(snpFuncionario("dtAdmissao").Value) > VBLibrary.VB6Methods.CDate6(locDtCompetencia) Then
                Exit Sub
            End If
            If VBLibrary.VB6Methods.CDate6(snpFuncionario("dtAdmissao").Value) < VBLibrary.VB6Methods.CDate6(locDtCompetencia) Then
                Exit Sub
            End If

            ' In this case the pensioner line takes the employee's birth date and uses the
            ' admission date as the inclusion date.
            locDtNascimentoBen = snpFuncionario("DtNascimento").Value
            locDtInclusaoBen = snpFuncionario("dtAdmissao").Value
            GravaPensionista()
            Exit Sub
        End If

        ' In this mode situação 2 is not consulted; only the vínculo code marks inactives.
        If locInProcuraInativo = 1 Then
            If snpFuncionario("cdVinculoEmpregaticio").Value = locCdVinculoInativo Then
                GravaInativo()
                Exit Sub
            Else
                ' Employees rescinded before the first day of the competence are left out; a
                ' rescission inside the month still writes a line.
                If VBLibrary.VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
                    If VBLibrary.VB6Methods.CDate6(snpFuncionario("dtRescisao").Value) < VBLibrary.VB6Methods.CDate6(locDtCompetencia) Then
                        Exit Sub
                    End If
                End If
            End If
            GravaAtivo()
            Exit Sub
        End If


        'Somente afastados
        If snpFuncionario("inSituacaoFuncional").Value = 2 Then
            GravaInativo()
            Exit Sub
        End If

        If VBLibrary.VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
            If VBLibrary.VB6Methods.CDate6(snpFuncionario("dtRescisao").Value) < VBLibrary.VB6Methods.CDate6(locDtCompetencia) Then
                Exit Sub
            End If
        End If

        GravaAtivo()

    End Sub

	
	''' <summary>
	''' Appends one active line directly to channel 1: sequence (5), matricula (9), sex (1 for M, 2
	''' for anything else), birth date, salary (8), admission date, fund months (3, zeros when
	''' inContribuiINSS is false), spouse birth, youngest child birth, children count (1) and a
	''' closing 0. Dates are the MskDtNumerica mask text, or eight zeros when missing.
	''' </summary>
	Private Sub GravaAtivo()
		
		LocTotalAtivo = LocTotalAtivo + 1
		LocRegistro = VBLibrary.VB6Methods.Format6(LocTotalAtivo, "00000")

        LocRegistro = LocRegistro & VBLibrary.VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "000000000")

        If snpFuncionario("tpSexo").Value = "M" Then
            LocRegistro = LocRegistro & "1"
        Else
            LocRegistro = LocRegistro & "2"
        End If

		If VBLibrary.VB6Methods.IsDate6(snpFuncionario("DtNascimento").Value) Then
			MskDtNumerica.Text = snpFuncionario("DtNascimento").Value
			LocRegistro = LocRegistro & MskDtNumerica.Text
		Else
			LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(8, "0")
		End If
		
		
		' VENCIMENTOS
		
		LeFicha()
		
		' Keeps the integer part by cutting the formatted value at the decimal comma, which
		' assumes a comma decimal separator: 12345.67 formats as 12.345,67000000000000, is cut to
		' 12.345, is stored back as 12345 and is written as 00012345. No rounding takes place.
		locA = Trim(VBLibrary.VB6Methods.Format6(locVencimentos, "##,###,###,###,##0.00000000000000"))
		locVencimentos = VB.Left(locA, InStr(locA, ",") - 1)
		LocRegistro = LocRegistro & VBLibrary.VB6Methods.Format6(locVencimentos, "00000000")
        
        If VBLibrary.VB6Methods.IsDate6(snpFuncionario("dtAdmissao").Value) Then
            MskDtNumerica.Text = snpFuncionario("dtAdmissao").Value
            LocRegistro = LocRegistro & MskDtNumerica.Text
        Else
            LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(8, "0")
        End If


        If snpFuncionario("inContribuiINSS").Value = True Then
            ' LeHistorico must run before the format because it sets locTempo.
            LeHistorico()
            LocRegistro = LocRegistro & VBLibrary.VB6Methods.Format6(locTempo, "000")
        Else
            LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(3, "0")
        End If

		
		' Both lookups reset their fields first, so values from the previous employee never carry
		' into this line.
		LeConjuge()
		LeDependente()

        If VBLibrary.VB6Methods.IsDate6(locDtNascimentoConjuge) Then
            MskDtNumerica.Text = locDtNascimentoConjuge
            LocRegistro = LocRegistro & MskDtNumerica.Text
        Else
            LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(8, "0")
        End If

        If VBLibrary.VB6Methods.IsDate6(locDtNascimentoCacula) Then
            MskDtNumerica.Text = locDtNascimentoCacula
            LocRegistro = LocRegistro & MskDtNumerica.Text
        Else
            LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(8, "0")
        End If

        ' Single digit: ten or more children would write two characters and shift the rest of the
        ' line.
        LocRegistro = LocRegistro & VBLibrary.VB6Methods.Format6(locNrFilhos, "0")
        LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(1, "0")
		
		VBLibrary.VB6FileMethods.FilePrintLine6(1, LocRegistro)

    End Sub
	
	
	''' <summary>
	''' Builds an inactive line and appends it to locInativo instead of writing it. The fields are
	''' sequence, matricula, sex, birth, retirement date, benefit value from TpVerba 2, eight zeros,
	''' spouse birth, dependents count, youngest child birth and a closing 0. Unlike the active
	''' layout, the count comes before the child's date.
	''' </summary>
	Private Sub GravaInativo()
		
		LocTotalInativo = LocTotalInativo + 1
		LocRegistro = VBLibrary.VB6Methods.Format6(LocTotalInativo, "00000")

        LocRegistro = LocRegistro & VBLibrary.VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "000000000")

        If snpFuncionario("tpSexo").Value = "M" Then
            LocRegistro = LocRegistro & "1"
        Else
            LocRegistro = LocRegistro & "2"
        End If


        If VBLibrary.VB6Methods.IsDate6(snpFuncionario("DtNascimento").Value) Then
            MskDtNumerica.Text = snpFuncionario("DtNascimento").Value
            LocRegistro = LocRegistro & MskDtNumerica.Text
        Else
            LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(8, "0")
        End If

        If VBLibrary.VB6Methods.IsDate6(snpFuncionario("DtAposentadoria").Value) Then
            MskDtNumerica.Text = snpFuncionario("DtAposentadoria").Value
            LocRegistro = LocRegistro & MskDtNumerica.Text
        Else
            LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(8, "0")
        End If

        ' VENCIMENTOS

        LeFicha1()

		
		locA = Trim(VBLibrary.VB6Methods.Format6(locVencimentos, "##,###,###,###,##0.00000000000000"))
		locVencimentos = VB.Left(locA, InStr(locA, ",") - 1)
        LocRegistro = LocRegistro & VBLibrary.VB6Methods.Format6(locVencimentos, "00000000")

        LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(8, "0")

        LeConjuge()
        ' LeDependente2 counts every dependent but takes the date only from grau 21 rows.
        LeDependente2()

        If VBLibrary.VB6Methods.IsDate6(locDtNascimentoConjuge) Then
            MskDtNumerica.Text = locDtNascimentoConjuge
            LocRegistro = LocRegistro & MskDtNumerica.Text
        Else
            LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(8, "0")
        End If

        LocRegistro = LocRegistro & VBLibrary.VB6Methods.Format6(locNrFilhos, "0")

        If VBLibrary.VB6Methods.IsDate6(locDtNascimentoCacula) Then
            MskDtNumerica.Text = locDtNascimentoCacula
            LocRegistro = LocRegistro & MskDtNumerica.Text
        Else
            LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(8, "0")
        End If

        LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(1, "0")

        ' Grows the buffer by one and stores the line in the new last slot, so entries start at
        ' index 1.
        ReDim Preserve locInativo(VBLibrary.VB6ArrayMethods.UBound6(locInativo, 1) + 1)

        locInativo(VBLibrary.VB6ArrayMethods.UBound6(locInativo, 1)) = LocRegistro

    End Sub
	
	''' <summary>
	''' Builds a pensioner line into locPensionista: sequence, matricula, sex, then birth and
	''' inclusion dates (the values set by GravaArquivo, else the employee's birth and retirement
	''' dates). Then come the value of the verbas listed for the contract in Beneficiario, eight
	''' zeros, the dependents count and the first dependent birth date; no closing 0 is added.
	''' </summary>
	Private Sub GravaPensionista()

        LocTotalPensionista = LocTotalPensionista + 1
        LocRegistro = VBLibrary.VB6Methods.Format6(LocTotalPensionista, "00000")

        LocRegistro = LocRegistro & VBLibrary.VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "000000000")

        If snpFuncionario("tpSexo").Value = "M" Then
            LocRegistro = LocRegistro & "1"
        Else
            LocRegistro = LocRegistro & "2"
        End If

        If VBLibrary.VB6Methods.IsDate6(locDtNascimentoBen) Then
            MskDtNumerica.Text = locDtNascimentoBen
            LocRegistro = LocRegistro & MskDtNumerica.Text
        Else
            MskDtNumerica.Text = snpFuncionario("DtNascimento").Value
            LocRegistro = LocRegistro & MskDtNumerica.Text
        End If

        If VBLibrary.VB6Methods.IsDate6(locDtInclusaoBen) Then
            MskDtNumerica.Text = locDtInclusaoBen
            LocRegistro = LocRegistro & MskDtNumerica.Text
        Else
            MskDtNumerica.Text = snpFuncionario("DtAposentadoria").Value
            LocRegistro = LocRegistro & MskDtNumerica.Text
        End If

        ' VENCIMENTOS

        LeFicha2()

        locA = Trim(VBLibrary.VB6Methods.Format6(locVencimentos, "##,###,###,###,##0.00000000000000"))
        locVencimentos = VB.Left(locA, InStr(locA, ",") - 1)
        LocRegistro = LocRegistro & VBLibrary.VB6Methods.Format6(locVencimentos, "00000000")

        LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(8, "0")

        LeBeneficiario2()
        LocRegistro = LocRegistro & VBLibrary.VB6Methods.Format6(locNrFilhos, "0")

        If VBLibrary.VB6Methods.IsDate6(locDtNascimentoCacula) Then
            MskDtNumerica.Text = locDtNascimentoCacula
            LocRegistro = LocRegistro & MskDtNumerica.Text
        Else
            LocRegistro = LocRegistro & VBLibrary.VB6Methods.String6(8, "0")
        End If

        ReDim Preserve locPensionista(VBLibrary.VB6ArrayMethods.UBound6(locPensionista, 1) + 1)

        locPensionista(VBLibrary.VB6ArrayMethods.UBound6(locPensionista, 1)) = LocRegistro

    End Sub
	
	
	''' <summary>
	''' Counts the person's distinct dependent birth dates of any grau and keeps the date from the
	''' first row returned; with no ORDER BY, the database decides which row comes first.
	''' snpBeneficiario is closed after the employee loop.
	''' </summary>
	Private Sub LeBeneficiario2()
		
        locDtNascimentoCacula = 0
        locNrFilhos = 0
        glbSQL = "SELECT distinct DtNascimento FROM dependente, Pessoa where dependente.CdPessoa = " & snpFuncionario("cdPessoa").Value
        glbSQL = glbSQL & " and dependente.CdPessoaDependente = Pessoa.CdPessoa "
		
		
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpBeneficiario) Then
			Exit Sub
		End If
		
		While Not (snpBeneficiario.EOF)
			
			locNrFilhos = locNrFilhos + 1
			If locNrFilhos = 1 Then
				locDtNascimentoCacula = snpBeneficiario("DtNascimento").Value
			End If
			snpBeneficiario.MoveNext()
		End While
		
	End Sub
	
	
	''' <summary>
	''' Reads the spouse (grau 11) birth date; with several rows the first returned is used, and
	''' with none the field stays 0.
	''' </summary>
	Private Sub LeConjuge()
		
        locDtNascimentoConjuge = 0
        glbSQL = "SELECT distinct DtNascimento FROM dependente, Pessoa where dependente.CdPessoa = " & snpFuncionario("cdPessoa").Value
        glbSQL = glbSQL & " and CdGrauDependencia = 11"
        glbSQL = glbSQL & " and dependente.CdPessoaDependente = Pessoa.CdPessoa "

		
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpConjuge) Then
			Exit Sub
		End If
		
		If snpConjuge.EOF Then
			Exit Sub
		End If
		
        locDtNascimentoConjuge = snpConjuge("DtNascimento").Value

	End Sub
	
	
	''' <summary>
	''' Counts grau 21 dependents by distinct birth date, and because rows are in ascending date
	''' order it ends on the latest date, the youngest. Children sharing a birth date count once:
	''' 2010-05-01, 2015-02-10 and 2015-02-10 give 2 and 2015-02-10.
	''' </summary>
	Private Sub LeDependente()

        locNrFilhos = 0
        locDtNascimentoCacula = 0

        glbSQL = "SELECT distinct DtNascimento FROM dependente, Pessoa where dependente.CdPessoa = " & snpFuncionario("cdPessoa").Value
        glbSQL = glbSQL & " and CdGrauDependencia = 21 "
        glbSQL = glbSQL & " and dependente.CdPessoaDependente = Pessoa.CdPessoa "
        glbSQL = glbSQL & " order by DtNascimento"


        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpDependente) Then
            Exit Sub
        End If

        While Not (snpDependente.EOF)

            locNrFilhos = locNrFilhos + 1
            locDtNascimentoCacula = snpDependente("DtNascimento").Value

            snpDependente.MoveNext()
        End While

    End Sub

	''' <summary>
	''' Counts distinct (birth date, grau) pairs over all dependents; the date kept is the last grau
	''' 21 date in ascending order, so the youngest such child, or 0 when there is none.
	''' </summary>
	Private Sub LeDependente2()
		
        locNrFilhos = 0
        locDtNascimentoCacula = 0
     
        glbSQL = "SELECT distinct DtNascimento, CdGrauDependencia FROM dependente, Pessoa where dependente.CdPessoa = " & snpFuncionario("cdPessoa").Value
        glbSQL = glbSQL & " and dependente.CdPessoaDependente = Pessoa.CdPessoa "
        glbSQL = glbSQL & " order by DtNascimento"
		
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpDependente) Then
			Exit Sub
		End If
		
		While Not (snpDependente.EOF)
			
			locNrFilhos = locNrFilhos + 1
			If snpDependente("CdGrauDependencia").Value = 21 Then
                locDtNascimentoCacula = snpDependente("DtNascimento").Value
            End If

			snpDependente.MoveNext()
		End While
		
	End Sub

    ''' <summary>
    ''' Sums the contract's VlMensal for the calculation type and competence over the verbas
    ''' installed as TpVerba 1, tribunal 0, for the state; if the query cannot be created the sum
    ''' stays 0.
    ''' </summary>
    Private Sub LeFicha()

        locVencimentos = 0

        glbSQL = "SELECT FichaFinanceira.VlMensal FROM FichaFinanceira, InstalacaoVerbasTCE "
        glbSQL = glbSQL & " where FichaFinanceira.cdVerba = InstalacaoVerbasTCE.CdVerba "
        glbSQL = glbSQL & " and (InstalacaoVerbasTCE.SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and InstalacaoVerbasTCE.TpVerba = 1 "
        glbSQL = glbSQL & " and InstalacaoVerbasTCE.CdTribunal = 0 "
        glbSQL = glbSQL & " AND FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " AND FichaFinanceira.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#)"


        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpFicha) Then
            Exit Sub
        End If

        While Not (snpFicha.EOF)

            locVencimentos = locVencimentos + snpFicha("VlMensal").Value

            snpFicha.MoveNext()
        End While

        snpFicha.Close()

    End Sub
	
	
	' %%%%%%%%%%%%%%%%%%%%%%%%%%%%%
    Private Sub LeFicha1()

        ' Same sum as LeFicha but over the TpVerba 2 verbas, giving the inactive benefit value.
        locVencimentos = 0

        glbSQL = "SELECT FichaFinanceira.VlMensal FROM FichaFinanceira, InstalacaoVerbasTCE "
        glbSQL = glbSQL & " where (FichaFinanceira.cdVerba = InstalacaoVerbasTCE.CdVerba) "
        glbSQL = glbSQL & " and (InstalacaoVerbasTCE.SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and InstalacaoVerbasTCE.TpVerba = 2 "
        glbSQL = glbSQL & " and InstalacaoVerbasTCE.CdTribunal = 0 "
        glbSQL = glbSQL & " AND FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " AND FichaFinanceira.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#)"

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpFicha) Then
            Exit Sub
        End If

        While Not (snpFicha.EOF)

            locVencimentos = locVencimentos + snpFicha("VlMensal").Value

            snpFicha.MoveNext()
        End While

        snpFicha.Close()

    End Sub
	
	' %%%%%%%%%%%%%%%%%%%%%%%%%%%%%
    Private Sub LeFicha2()

        ' Sums the contract's verbas that also appear in Beneficiario for the same matricula and
        ' contract, instead of using the installation table.
        locVencimentos = 0

        glbSQL = "SELECT FichaFinanceira.VlMensal FROM FichaFinanceira, Beneficiario "
        glbSQL = glbSQL & " where (FichaFinanceira.cdVerba = Beneficiario.CdVerba) "
        glbSQL = glbSQL & " AND (FichaFinanceira.sqContrato = Beneficiario.SqContrato) AND (FichaFinanceira.cdMatricula = Beneficiario.CdMatricula) "
        glbSQL = glbSQL & " and ((FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & ") and (FichaFinanceira.SqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " ) and (FichaFinanceira.tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " ) AND (FichaFinanceira.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#))"

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpFicha) Then
            Exit Sub
        End If

        While Not (snpFicha.EOF)

            locVencimentos = locVencimentos + snpFicha("VlMensal").Value

            snpFicha.MoveNext()
        End While

        snpFicha.Close()

    End Sub

    ''' <summary>
    ''' Months from the first matching HistoricoFundoPrevidencia row's dtInicio to the competence,
    ''' counted as DateDiff month boundaries: 15/01/2020 to 01/03/2024 gives 50. It stays 0 with no
    ''' row or no valid date, and a value above 999 would widen the three-digit field.
    ''' </summary>
    Private Sub LeHistorico()

        locTempo = 0

        glbSQL = "Select * from HistoricoFundoPrevidencia "
        glbSQL = glbSQL & " where cdMatricula =" & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato =" & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " and cdFundoPrevidencia = 0 "
        glbSQL = glbSQL & " and nrInscricaoFundoPrev = 0 "

        ' ABRE CURSOR
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        If snpWork.EOF Then
            snpWork.Close()
            Exit Sub
        End If

        If VBLibrary.VB6Methods.IsDate6(snpWork("dtInicio").Value) Then
            locTempo = VBLibrary.VB6VariantMethods.DateDiff6("m", snpWork("dtInicio").Value, locDtCompetencia, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        End If


        snpWork.Close()

    End Sub
	
	
	''' <summary>
	''' Empties the buffers, restores the default base name and loads the state code of the
	''' company's filial into locUF; with no row, locUF keeps its previous value.
	''' </summary>
	Private Sub Limpa_form()
		
		
		Dim snpUF As VBLibrary.DAORecordset
		
        Try

            locTxtNomeArq = "TCEATI"

            ReDim locInativo(0)
            ReDim locPensionista(0)

            glbSQL = "SELECT UnidadeFederacao.sgUF "
            glbSQL = glbSQL & " FROM Empresa, Filial, UnidadeFederacao where (Empresa.CdFilial = Filial.CdFilial) and (Filial.cdUF = UnidadeFederacao.cdUF) AND (Filial.cdPais = UnidadeFederacao.cdPais) "

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpUF) Then
                Exit Sub
            End If

            If snpUF.EOF Then
                snpUF.Close()
                Exit Sub
            Else
                locUF.Value = snpUF("sgUF").Value
            End If

        Catch ex As Exception

            supTrataErro(Err)

        End Try
	End Sub
	
	
	''' <summary>
	''' Keeps ASCII letters and digits in their case and keeps one space per run of spaces (the last
	''' of the run). A dot not followed by a space becomes a space; every other character, the dot
	''' included, is dropped. So "R.  Joao,12" becomes "R Joao12".
	''' </summary>
	Private Function LimpaCampo(ByVal parCampo As Object) As String
		
        LocStringNova = ""
        For locContador = 1 To VBLibrary.VB6Methods.Len6(parCampo)

            If Mid(parCampo, locContador, 1) = " " AndAlso Mid(parCampo, locContador + 1, 1) = " " Then
                'Não faz nada pois vai retirar o espaço duplo
            Else

                If Mid(parCampo, locContador, 1) = " " Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If

                If Mid(parCampo, locContador, 1) = "." AndAlso Mid(parCampo, locContador + 1, 1) <> " " Then
                    LocStringNova = LocStringNova & " "
                End If

                If Mid(parCampo, locContador, 1) = "0" Or Mid(parCampo, locContador, 1) = "1" Or Mid(parCampo, locContador, 1) = "2" Or Mid(parCampo, locContador, 1) = "3" Or Mid(parCampo, locContador, 1) = "4" Or Mid(parCampo, locContador, 1) = "5" Or Mid(parCampo, locContador, 1) = "6" Or Mid(parCampo, locContador, 1) = "7" Or Mid(parCampo, locContador, 1) = "8" Or Mid(parCampo, locContador, 1) = "9" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If

                If UCase(Mid(parCampo, locContador, 1)) = "A" Or UCase(Mid(parCampo, locContador, 1)) = "B" Or UCase(Mid(parCampo, locContador, 1)) = "C" Or UCase(Mid(parCampo, locContador, 1)) = "D" Or UCase(Mid(parCampo, locContador, 1)) = "E" Or UCase(Mid(parCampo, locContador, 1)) = "F" Or UCase(Mid(parCampo, locContador, 1)) = "G" Or UCase(Mid(parCampo, locContador, 1)) = "H" Or UCase(Mid(parCampo, locContador, 1)) = "I" Or UCase(Mid(parCampo, locContador, 1)) = "J" Or UCase(Mid(parCampo, locContador, 1)) = "K" Or UCase(Mid(parCampo, locContador, 1)) = "L" Or UCase(Mid(parCampo, locContador, 1)) = "M" Or UCase(Mid(parCampo, locContador, 1)) = "N" Or UCase(Mid(parCampo, locContador, 1)) = "O" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If

                If UCase(Mid(parCampo, locContador, 1)) = "P" Or UCase(Mid(parCampo, locContador, 1)) = "Q" Or UCase(Mid(parCampo, locContador, 1)) = "R" Or UCase(Mid(parCampo, locContador, 1)) = "S" Or UCase(Mid(parCampo, locContador, 1)) = "T" Or UCase(Mid(parCampo, locContador, 1)) = "U" Or UCase(Mid(parCampo, locContador, 1)) = "V" Or UCase(Mid(parCampo, locContador, 1)) = "W" Or UCase(Mid(parCampo, locContador, 1)) = "X" Or UCase(Mid(parCampo, locContador, 1)) = "Y" Or UCase(Mid(parCampo, locContador, 1)) = "Z" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If

            End If
        Next
		
		LimpaCampo = LocStringNova
		
	End Function
	
    ''' <summary>
    ''' Same rules as LimpaCampo, except that digits are dropped as well.
    ''' </summary>
    Private Function LimpaNome(ByVal parCampo As Object) As String

        LocStringNova = ""
        For locContador = 1 To VBLibrary.VB6Methods.Len6(parCampo)

            If Mid(parCampo, locContador, 1) = " " AndAlso Mid(parCampo, locContador + 1, 1) = " " Then
                'Não faz nada pois vai retirar o espaço duplo
            Else

                If Mid(parCampo, locContador, 1) = " " Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If

                If Mid(parCampo, locContador, 1) = "." AndAlso Mid(parCampo, locContador + 1, 1) <> " " Then
                    LocStringNova = LocStringNova & " "
                End If

                If UCase(Mid(parCampo, locContador, 1)) = "A" Or UCase(Mid(parCampo, locContador, 1)) = "B" Or UCase(Mid(parCampo, locContador, 1)) = "C" Or UCase(Mid(parCampo, locContador, 1)) = "D" Or UCase(Mid(parCampo, locContador, 1)) = "E" Or UCase(Mid(parCampo, locContador, 1)) = "F" Or UCase(Mid(parCampo, locContador, 1)) = "G" Or UCase(Mid(parCampo, locContador, 1)) = "H" Or UCase(Mid(parCampo, locContador, 1)) = "I" Or UCase(Mid(parCampo, locContador, 1)) = "J" Or UCase(Mid(parCampo, locContador, 1)) = "K" Or UCase(Mid(parCampo, locContador, 1)) = "L" Or UCase(Mid(parCampo, locContador, 1)) = "M" Or UCase(Mid(parCampo, locContador, 1)) = "N" Or UCase(Mid(parCampo, locContador, 1)) = "O" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If

                If UCase(Mid(parCampo, locContador, 1)) = "P" Or UCase(Mid(parCampo, locContador, 1)) = "Q" Or UCase(Mid(parCampo, locContador, 1)) = "R" Or UCase(Mid(parCampo, locContador, 1)) = "S" Or UCase(Mid(parCampo, locContador, 1)) = "T" Or UCase(Mid(parCampo, locContador, 1)) = "U" Or UCase(Mid(parCampo, locContador, 1)) = "V" Or UCase(Mid(parCampo, locContador, 1)) = "W" Or UCase(Mid(parCampo, locContador, 1)) = "X" Or UCase(Mid(parCampo, locContador, 1)) = "Y" Or UCase(Mid(parCampo, locContador, 1)) = "Z" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If

            End If
        Next

        LimpaNome = LocStringNova

    End Function
	
	''' <summary>
	''' Shows the common dialog in the company folder and returns -1 for an accepted name, or 0 when
	''' the dialog is cancelled, fails or returns no name. CancelError makes Cancel raise an error,
	''' which On Error Resume Next turns into the Err.Number test. A name lacking the default
	''' extension shows a message and reopens the dialog, and actions above 1 also require the file
	''' to exist.
	''' </summary>
	Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short

        Seleciona_Arquivo = -1

retry:

        On Error Resume Next

        cmd.CancelError = True

        cmd.Flags = pFlags

        cmd.DefaultExt = pDefaultExt
        cmd.FileName = pFilename
        cmd.DialogTitle = pDialogTitle
        cmd.FilterIndex = pFilterIndex
        cmd.Filter = pFilter
        cmd.InitDir = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000")

        cmd.Action = pAction

        If Err.Number Then
            Seleciona_Arquivo = 0
            Exit Function
        End If

        If cmd.FileName = "" Then
            Seleciona_Arquivo = 0
            Exit Function
        End If

        If InStr(1, cmd.FileName, pDefaultExt, vbTextCompare) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbExclamation)
            GoTo retry
        End If

        On Error Resume Next

        If pAction > 1 Then
            If VBLibrary.VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = 0
            End If
        End If

    End Function
	
	''' <summary>
	''' Looks up the code for the combo's description in TipoCalculo; text with no match falls back
	''' to 9, the only code carregaTpCalculo lists. A failed query leaves locTpCalculo unchanged.
	''' </summary>
	Private Sub TesteTpCalculo()
		
		Dim snpBuscaTpCalculo As VBLibrary.DAORecordset
		
		glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & supDuplicaAspas(cboTipoCalculo.Text) & "'"
		If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoSnapShot, glbPlataforma, snpBuscaTpCalculo) Then
			Exit Sub
		End If
		
		If Not (snpBuscaTpCalculo.EOF) Then
			locTpCalculo = snpBuscaTpCalculo("cdTipoCalculo").Value
		Else
			locTpCalculo = 9
		End If
		
		snpBuscaTpCalculo.Close()
		
	End Sub

    ''' <summary>
    ''' Translates an admission code into its CdAdmissaoTCE value, returning an empty string when
    ''' the code is unknown or the query fails; Val makes a non-numeric argument look up code 0.
    ''' </summary>
    Private Function TipoAdmissao(ByVal PAdmissao As Object) As Object

        TipoAdmissao = ""

        glbSQL = "SELECT * FROM TipoAdmissao where CdAdmissao = " & Val(PAdmissao)
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpwk) Then
            Exit Function
        End If

        If Not (snpwk.EOF) Then
            TipoAdmissao = snpwk("CdAdmissaoTCE").Value
        End If

        snpwk.Close()

    End Function
	
	''' <summary>
	''' Fills an empty field with the default path: glbPathDatabase, a backslash only when it lacks
	''' one, the company code in four digits and locTxtNomeArq. E.g. C:\Dados, company 7 and TCEATI
	''' give C:\Dados\0007\TCEATI.TXT.
	''' </summary>
	Public Sub txtNMArquivoIntegracao_Enter()

        Try
            If Me.txtNMArquivoIntegracao.Text = "" Then
                If VB.Right(glbPathDatabase, 1) = "\" Then
                    Me.txtNMArquivoIntegracao.Text = glbPathDatabase & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                Else
                    Me.txtNMArquivoIntegracao.Text = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                End If
            End If


        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

	
	''' <summary>
	''' Lets through only backspace, tab, dot, digits, colon, ASCII letters and backslash; any other
	''' key, including space, hyphen and underscore, is dropped by setting KeyAscii to 0.
	''' </summary>
	Public Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short)
		
        Try
            Select Case KeyAscii
                Case 8, 9, 46, 48 To 57, 58, 65 To 90, 92, 97 To 122
                Case Else
                    KeyAscii = 0
            End Select

        Catch ex As Exception

            supTrataErro(Err)

        End Try
		
	End Sub
	
	''' <summary>
	''' Marks the field as filled only after its validation passes.
	''' </summary>
	Public Sub txtNMArquivoIntegracao_Leave()

        Try
            If Not supValidaCampo(txtNMArquivoIntegracao) Then
                Exit Sub
            End If

            supCampoPreenchido(txtNMArquivoIntegracao)


        Catch ex As Exception

            supTrataErro(Err)

        End Try


    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm) 'CONSTRUTOR DA CLASSE, PASSAR O FORMULÁRIO
        MyBase.New(parForm)
    End Sub

End Class
