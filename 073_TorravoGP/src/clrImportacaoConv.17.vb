' Prepares the text-file import screen, splits semicolon-separated field lists into module arrays
' and sets which controls are enabled for the chosen file format. Form_Load fills the format and
' date-order combos and sets field 1 of table 1 to type 4 in both field tables. It also offers to
' add the default layouts when no origin layout above table 1 exists. Form_Load sets
' locPrimeiraVez to -1 so that Form_Paint clears the form and refreshes the grids only once. Both
' extraction routines use glbItemSelect as a shared buffer, so neither may run while the other is
' in progress.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VB6 = VBLibrary.ClassInterfaces
Imports System.Runtime.InteropServices.Marshal
Imports SystemWrapper = SULibrary.Wrapper.System
Imports MicrosoftWin32Wrapper = SULibrary.Wrapper.Microsoft.Win32
Imports VBWrapper = SULibrary.Wrapper.Microsoft.VisualBasic
Imports WinWrapper = SULibrary.Wrapper.Win32
Imports SystemDrawing = SULibrary.Wrapper.System.Drawing
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrImportacaoConv
    Inherits SULibrary.SUControlador
#Region "Variable"
#End Region
#Region "Controles da tela"
#End Region
#Region "Sub/Funcoes"
    ''' <summary>
    ''' Rebuilds LocCamposAlvo from PCampos. For example, "A;B)" becomes the buffer "A@B@": each ";"
    ''' becomes "@" and each ")" is dropped. One entry is then taken per pass.
    ''' </summary>
    Private Sub ExtraeCamposAlvo(ByVal PCampos As Object)

        glbItemSelect = ""
        ' Shrinks the array to one slot so an earlier call leaves no extra entries; slot 0 is
        ' overwritten on the first pass.
        ReDim Preserve LocCamposAlvo(0)
        Dim wcont As Short
        For wcont = 1 To Len6(PCampos)
            If Mid(PCampos, wcont, 1) = ";" Then
                glbItemSelect = glbItemSelect & "@"
            Else
                If Mid(PCampos, wcont, 1) <> ")" Then
                    glbItemSelect = glbItemSelect & Mid(PCampos, wcont, 1)
                End If
            End If
        Next
        ' The trailing "@" ends the last field, so the final item is delimited like the others.
        glbItemSelect = glbItemSelect & "@"
        ' Only supRetiraRetorno can empty glbItemSelect inside this loop, so the loop depends on
        ' it to end. The array is grown after each fill, which leaves one extra empty slot at the
        ' top.
        Do
            LocCamposAlvo(UBound6(LocCamposAlvo, 1)) = supRetiraRetorno()
            ReDim Preserve LocCamposAlvo(UBound6(LocCamposAlvo, 1) + 1)
        Loop While glbItemSelect <> ""

    End Sub
    ''' <summary>
    ''' Works like ExtraeCamposAlvo but fills campo1/campo2 of LocCamposFonte, splitting entries
    ''' that contain "=".
    ''' </summary>
    Private Sub ExtraeCamposFonte(ByVal PCampos As Object)

        glbItemSelect = ""
        ReDim Preserve LocCamposFonte(0)
        Dim wcont As Short
        For wcont = 1 To Len6(PCampos)
            If Mid(PCampos, wcont, 1) = ";" Then
                glbItemSelect = glbItemSelect & "@"
            Else
                If Mid(PCampos, wcont, 1) <> ")" Then
                    glbItemSelect = glbItemSelect & Mid(PCampos, wcont, 1)
                End If
            End If
        Next
        glbItemSelect = glbItemSelect & "@"
        Do
            LocCamposFonte(UBound6(LocCamposFonte, 1)).campo1 = supRetiraRetorno()
            ' For an entry such as "Nome{x}=S", campo2 takes the single character after "=" ("S").
            ' campo1 is cut to the text before the first "{" ("Nome"). The cut happens second
            ' because it overwrites campo1, which the "=" lookup reads.
            If InStr(LocCamposFonte(UBound6(LocCamposFonte, 1)).campo1, "=") > 0 Then
                LocCamposFonte(UBound6(LocCamposFonte, 1)).campo2 = Mid(LocCamposFonte(UBound6(LocCamposFonte, 1)).campo1, InStr(LocCamposFonte(UBound6(LocCamposFonte, 1)).campo1, "=") + 1, 1)
                LocCamposFonte(UBound6(LocCamposFonte, 1)).campo1 = Mid(LocCamposFonte(UBound6(LocCamposFonte, 1)).campo1, 1, InStr(LocCamposFonte(UBound6(LocCamposFonte, 1)).campo1, "{") - 1)
            End If
            ReDim Preserve LocCamposFonte(UBound6(LocCamposFonte, 1) + 1)
        Loop While glbItemSelect <> ""

    End Sub
#End Region
#Region "Evento do form"
    Public Sub Form_Load()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call ajustaPropriedadesPadrao(CType(Me.Form, VBLibrary.VB6Form))
            ' -1 tells Form_Paint that the first paint has not yet been handled.
            locPrimeiraVez = -1

            glbDynasetAberto = 0
            glbArqIntegracaoAberto = 0
            glbArqErrosAberto = 0

            locProcessoCancelado = 0

            ' The list position matters: HabilitaCampos treats index 1 as fixed-width and index 0
            ' as delimited.
            cboTipoFormatacao.AddItem("Texto delimitado", -1)
            cboTipoFormatacao.AddItem("Texto tamanho fixo", -1)

            Call MontaNomeTabelas()
            cboTabela.ListIndex = 0

            cboFormatoDataO.AddItem("DMA", -1)
            cboFormatoDataO.AddItem("DAM", -1)
            cboFormatoDataO.AddItem("MDA", -1)
            cboFormatoDataO.AddItem("MAD", -1)
            cboFormatoDataO.AddItem("ADM", -1)
            cboFormatoDataO.AddItem("AMD", -1)
            cboFormatoDataO.AddItem("AM", -1)
            cboFormatoDataO.AddItem("MA", -1)
            cboFormatoDataO.AddItem("DM", -1)
            cboFormatoDataO.AddItem("MD", -1)

            glbSQL = "update ImportacaoDestinoCampo set tpCampo = 4 " & _
                        "where cdCampo = 1 and cdTabela = 1 "
            ' If either type update fails, loading stops here and skips the layout checks that
            ' follow.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRsUpdate, glbPlataforma) Then
                Exit Sub
            End If
            glbSQL = "update ImportacaoOrigemCampo set tpCampo = 4 " & _
                        "where cdCampo =1 and cdTabela = 1 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRsUpdate, glbPlataforma) Then
                Exit Sub
            End If
            AtualizaWSRel0()
            glbSQL = "Select * from ImportacaoOrigem where cdTabela > 1"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
                Exit Sub
            End If
            ' No origin layout with cdTabela above 1 means only the base table exists, so the user
            ' is asked whether to add the standard layouts.
            If glbSnapShot.EOF Then
                If supFMsgBox("confirma a Inclusão dos Layouts Padrões? ", vbYesNo + vbQuestion, 0) = vbYes Then
                    IncluiLayout()
                End If
            End If
            glbSnapShot.Close()
            IncluiLayoutDiversos()
            ' The result of this size update is ignored, so a failure does not stop the load.
            glbSQL = "UPDATE ImportacaoDestinoCampo set nrTamanhoCampo = 50 where cdCampo = 26.00 and cdTabela = 2"
            If Not supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRsUpdate, glbPlataforma) Then
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try

            ' Resets the flag first, so later repaints skip the clearing and the grid refresh.
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                Call supLimpaForm(Me.Form)

                Call supTGCellChange(tgrTabelaDB)
                Call supTGCellChange(tgrArquivoIntegracao)

            End If
            Exit Sub

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        ' Errors are ignored so that closing a file number that was never opened does not block
        ' the unload.
        On Error Resume Next
        FileClose6(locNumeroArquivo)
        FileClose6(locNumeroArquivoErro)

    End Sub
#End Region
#Region "Funcoes diversas"
    ''' <summary>
    ''' Returns -1 when the value counts as filled and 0 otherwise; glbErro is left set as a side
    ''' effect. Blank text and any numeric zero count as empty, so "0.00" or "  " fails while "abc"
    ''' passes. On failure it shows a warning and passes the value to supVoltaCampo.
    ''' </summary>
    Private Function funCampoPreenchido(ByVal parCampo As Object) As Short

        funCampoPreenchido = -1
        glbErro = 0
        If Trim(parCampo) = "" Then
            glbErro = -1
        Else
            If IsNumeric6(parCampo) Then
                If CDbl(parCampo) = 0 Then
                    glbErro = -1
                End If
            End If
        End If
        If glbErro Then
            Call supSMsgBox("Campo com conteúdo obrigatório!", vbExclamation)
            funCampoPreenchido = 0
            Call supVoltaCampo(parCampo)
            Exit Function
        End If

    End Function
    Private Sub HabilitaCampos()

        ' Index 1 is "Texto tamanho fixo". In that mode column 2 is hidden and the current column
        ' moves to 3.
        If cboTipoFormatacao.ListIndex = 1 Then
            tgrTabelaDB.ColumnVisible(2) = False
            tgrTabelaDB.ColumnStyle(2) = 8192
            tgrTabelaDB.ColumnIndex = 3
        Else
            tgrTabelaDB.ColumnVisible(2) = True
            tgrTabelaDB.ColumnStyle(2) = 34
        End If
        sbbButtonBar.Buttons("Executa").Enabled = supPermiteGravacao(Me.Form, False, False)
        ' Saving is allowed exactly when executing is, since both depend on the same permission
        ' check.
        sbbButtonBar.Buttons("Grava").Enabled = sbbButtonBar.Buttons("Executa").Enabled

        ' The table and format settings are locked once this routine runs; only the grids stay
        ' editable.
        cboTabela.Enabled = False
        lblComum_005.Enabled = cboTabela.Enabled
        cboTipoFormatacao.Enabled = False
        txtSeparadorCampo.Enabled = False
        chkNmCamposPrimeiraLinha.Enabled = False
        tgrTabelaDB.Enabled = True
        ' The integration-file grid is active only for delimited text (index 0).
        tgrArquivoIntegracao.Enabled = cboTipoFormatacao.ListIndex = 0

        Call TrocaTab(picPrincipal, 1)

    End Sub
    ''' <summary>
    ''' Adds a cdPessoa entry (code 12, type 4) one past the current upper bound. Numeric settings
    ''' are stored as the text "0" and descriptions as a single space.
    ''' </summary>
    Private Sub IncluiCampoPessoaArray()

        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = "cdPessoa"
        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 12
        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = " "
        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 4
        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = "0"
        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = " "

    End Sub
#End Region
End Class
