' Keeps four lists of verba codes, one per tab and grid, each stored in its own Sisprev table, and
' lets the user edit and save them. Each grid is virtual: its Fetch handler reads cell text from a
' form-level typQualquer array whose slot 0 is unused, so the array's upper bound equals the
' grid's row count. SubInicializacao_de_Campos empties the arrays and SubLeituraTCE refills them
' from the database. The CellValidate handlers check and store each edit, and excluilinha removes
' the current row of whichever grid GlfControle names. Saving validates all four arrays, then
' replaces each table's rows inside one transaction and reloads.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmSisprevVerbas
    Inherits frmBase
    ''' <summary>
    ''' Recordset shared by the four SELECTs in SubLeituraTCE; it is closed after each table is read
    ''' and then reopened for the next.
    ''' </summary>
    Dim snfSisprevVerbas As VBLibrary.DAORecordset
    ''' <summary>
    ''' Form-wide Short loop counter used by Grava, excluilinha and the CellValidate duplicate
    ''' checks, so it carries no meaning from one call to the next.
    ''' </summary>
    Dim glfContador As Short
    ''' <summary>
    ''' Tab captions that Form_Load sets in slots 1 to 4; slot 0 stays empty.
    ''' </summary>
    Dim glfTabItens() As String
    ''' <summary>
    ''' Names the grid excluilinha acts on: "RemunContrib", "VencimentoBase", "RendBruto" or
    ''' "Remuneracoes". Each grid's KeyDown sets it, and the reload paths set it back to
    ''' "RemunContrib"; any other value makes excluilinha do nothing.
    ''' </summary>
    Dim GlfControle As String
    ''' <summary>
    ''' Rows of tab 0, saved to SisprevVerbasRemuneracaoContrib. Only rows 1 to UBound are shown, so
    ''' UBound must match trgRemContr.Rows. campo1 holds the code text, campo2 the description from
    ''' Procuraverba, campo3 the sign "+" or "-", and campo4 the indicator, normally "I" or "M".
    ''' </summary>
    Dim glfRemunContr() As typQualquer
    ''' <summary>
    ''' Rows of tab 1, saved to SisprevVerbasVencimentoBase; it uses the same layout and the same
    ''' UBound-equals-Rows rule as glfRemunContr.
    ''' </summary>
    Dim glfVencimentoBase() As typQualquer
    ''' <summary>
    ''' Rows of tab 2, saved to SisprevVerbasRendimentoBruto; it uses the same layout as
    ''' glfRemunContr.
    ''' </summary>
    Dim glfRendimBruto() As typQualquer
    ''' <summary>
    ''' Rows of tab 3, saved to SisprevVerbasRemuneracoes; it uses the same layout as glfRemunContr.
    ''' </summary>
    Dim glfRemuneracoes() As typQualquer

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Saves all four grids in two phases. First, each array is scanned from row 1 up to its first
    ''' empty code. A row with an empty sign (column 3) or indicator (column 4) stops the save: the
    ''' offending cell is selected, the required-field message is shown, the grid's tab is brought
    ''' forward and focus goes back to that grid. Only when all four arrays pass, and
    ''' supVerificaAutorizacao allows the active button, does the method open a transaction, rewrite
    ''' each table, commit and reload. Any runtime error goes to ErroPA.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
100:     On Error GoTo ErroPA
        ' Set when a validation pass finds a missing field. It is tested after each of the four
        ' loops, so the first failing grid in tab order is the one reported, and later grids are
        ' not checked.
        Dim bytVoltaFoco As Boolean

120:     bytVoltaFoco = False
130:     For glfContador = 1 To VB6ArrayMethods.UBound6(glfRemunContr, 1)
140:         If glfRemunContr(CShort(glfContador)).campo1 = "" Then
                ' An empty code marks the end of the entered rows, for example the blank row added
                ' by SubIncluiNovaLinhaRemunContr. Rows after it are neither validated nor saved.
                Exit For
150:         End If
160:         If glfRemunContr(CShort(glfContador)).campo3 = "" Then
170:             trgRemContr.RowIndex = CInt(glfContador)
180:             trgRemContr.ColumnIndex = 3
190:             Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
200:             Call SendKeys("{HOME}", False)
210:             SSTab1.Tab = 0
220:             Call supVoltaCampo(trgRemContr)
230:             bytVoltaFoco = True
240:             Exit For
250:         End If
260:         If glfRemunContr(CShort(glfContador)).campo4 = "" Then
270:             trgRemContr.RowIndex = CInt(glfContador)
280:             trgRemContr.ColumnIndex = 4
290:             Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
300:             Call SendKeys("{HOME}", False)
310:             SSTab1.Tab = 0
320:             Call supVoltaCampo(trgRemContr)
330:             bytVoltaFoco = True
340:             Exit For
350:         End If
360:     Next
370:     If bytVoltaFoco Then Exit Sub
380:     bytVoltaFoco = False
390:     For glfContador = 1 To VB6ArrayMethods.UBound6(glfVencimentoBase, 1)
400:         If glfVencimentoBase(CShort(glfContador)).campo1 = "" Then
                ' The tab 1 pass uses the same end-of-data rule. A missing field here selects the
                ' cell in TrgVencimentoBase and switches to tab 1.
                Exit For
410:         End If
420:         If glfVencimentoBase(CShort(glfContador)).campo3 = "" Then
430:             TrgVencimentoBase.RowIndex = CInt(glfContador)
440:             TrgVencimentoBase.ColumnIndex = 3
450:             Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
460:             Call SendKeys("{HOME}", False)
470:             SSTab1.Tab = 1
480:             Call supVoltaCampo(TrgVencimentoBase)
490:             bytVoltaFoco = True
500:             Exit For
510:         End If
520:         If glfVencimentoBase(CShort(glfContador)).campo4 = "" Then
530:             TrgVencimentoBase.RowIndex = CInt(glfContador)
540:             TrgVencimentoBase.ColumnIndex = 4
550:             Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
560:             Call SendKeys("{HOME}", False)
570:             SSTab1.Tab = 1
580:             Call supVoltaCampo(TrgVencimentoBase)
590:             bytVoltaFoco = True
600:             Exit For
610:         End If
620:     Next
630:     If bytVoltaFoco Then Exit Sub

640:     bytVoltaFoco = False

650:     For glfContador = 1 To VB6ArrayMethods.UBound6(glfRendimBruto, 1)
660:         If glfRendimBruto(CShort(glfContador)).campo1 = "" Then
                ' The tab 2 pass works the same way over glfRendimBruto and switches to tab 2 on a
                ' missing field.
                Exit For
670:         End If
680:         If glfRendimBruto(CShort(glfContador)).campo3 = "" Then
690:             TrgRendimentoBruto.RowIndex = CInt(glfContador)
700:             TrgRendimentoBruto.ColumnIndex = 3
710:             Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
720:             Call SendKeys("{HOME}", False)
730:             SSTab1.Tab = 2
740:             Call supVoltaCampo(TrgRendimentoBruto)
750:             bytVoltaFoco = True
760:             Exit For
770:         End If
780:         If glfRendimBruto(CShort(glfContador)).campo4 = "" Then
790:             TrgRendimentoBruto.RowIndex = CInt(glfContador)
800:             TrgRendimentoBruto.ColumnIndex = 4
810:             Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
820:             Call SendKeys("{HOME}", False)
830:             SSTab1.Tab = 2
840:             Call supVoltaCampo(TrgRendimentoBruto)
850:             bytVoltaFoco = True
860:             Exit For
870:         End If
880:     Next

890:     If bytVoltaFoco Then Exit Sub

900:     bytVoltaFoco = False
910:     For glfContador = 1 To VB6ArrayMethods.UBound6(glfRemuneracoes, 1)
920:         If glfRemuneracoes(CShort(glfContador)).campo1 = "" Then
                ' The tab 3 pass is the last check before the authorization test. A failure
                ' anywhere in it still leaves the database untouched, because no transaction has
                ' been opened yet.
                Exit For
930:         End If
940:         If glfRemuneracoes(CShort(glfContador)).campo3 = "" Then
950:             TrgRemuneracao.RowIndex = CInt(glfContador)
960:             TrgRemuneracao.ColumnIndex = 3
970:             Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
980:             Call SendKeys("{HOME}", False)
990:             SSTab1.Tab = 3
1000:             Call supVoltaCampo(TrgRemuneracao)
1010:             bytVoltaFoco = True
1020:             Exit For
1030:         End If
1040:         If glfRemuneracoes(CShort(glfContador)).campo4 = "" Then
1050:             TrgRemuneracao.RowIndex = CInt(glfContador)
1060:             TrgRemuneracao.ColumnIndex = 4
1070:             Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
1080:             Call SendKeys("{HOME}", False)
1090:             SSTab1.Tab = 3
1100:             Call supVoltaCampo(TrgRemuneracao)
1110:             bytVoltaFoco = True
1120:             Exit For
1130:         End If
1140:     Next
1150:     If bytVoltaFoco Then Exit Sub
1160:     If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
1170:         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
1180:         Exit Sub

1190:     End If
1200:     Call supBeginTrans()
1210:     glbSQL = "DELETE from SisprevVerbasRemuneracaoContrib"
1220:     If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma) Then GoTo ErroPA
1230:         For glfContador = 1 To VB6ArrayMethods.UBound6(glfRemunContr, 1)
1240:             If glfRemunContr(CShort(glfContador)).campo1 = "" Then
                    ' The transaction is open from this point. For each table the code deletes
                    ' every row, then inserts one row per array entry up to the first empty code.
                    ' Each INSERT writes cdTipo as 9 and CdVerba as Val(campo1), so the text
                    ' "0012" is stored as 12. InOperacao and InValor are written as double-quoted
                    ' literals passed through supDuplicaAspas. campo4 is rewritten in the array
                    ' first: "integral" in any case becomes "I", "mensal" becomes "M", and any
                    ' other text is written upper-cased.
                    Exit For
1250:             End If
1260:             glbSQL = "INSERT INTO SisprevVerbasRemuneracaoContrib ("
1270:             glbSQL = glbSQL & "cdTipo, "
1280:             glbSQL = glbSQL & "CdVerba, "
1290:             glbSQL = glbSQL & "InOperacao, "
1300:             glbSQL = glbSQL & "InValor) VALUES ("
1310:             glbSQL = glbSQL & "9, "
1320:             glbSQL = glbSQL & Val(glfRemunContr(CShort(glfContador)).campo1) & ", "
1330:             glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(glfRemunContr(CShort(glfContador)).campo3) & Chr(34) & ", "
1340:             If UCase(glfRemunContr(CShort(glfContador)).campo4) = "INTEGRAL" Then glfRemunContr(CShort(glfContador)).campo4 = "I"
1350:             If UCase(glfRemunContr(CShort(glfContador)).campo4) = "MENSAL" Then glfRemunContr(CShort(glfContador)).campo4 = "M"
1360:             glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(UCase(glfRemunContr(CShort(glfContador)).campo4)) & Chr(34) & ")"
1370:             If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma) Then
1380:                 Call supRollback()
1390:                 GoTo ErroTCE1
1400:             End If
1410:         Next

1420:         glbSQL = "DELETE from SisprevVerbasVencimentoBase"
1430:         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma) Then GoTo ErroPA
1440:         For glfContador = 1 To VB6ArrayMethods.UBound6(glfVencimentoBase, 1)
1450:             If glfVencimentoBase(CShort(glfContador)).campo1 = "" Then
                    ' The second table is rewritten from glfVencimentoBase with the same
                    ' delete-then-insert steps. A failed DELETE jumps to ErroPA, which shows the
                    ' translated error message. A failed INSERT calls supRollback and then jumps
                    ' to ErroTCE1, which disables Grava and leaves the edited rows on screen.
                    Exit For
1460:             End If
1470:             glbSQL = "INSERT INTO SisprevVerbasVencimentoBase ("
1480:             glbSQL = glbSQL & "cdTipo, "
1490:             glbSQL = glbSQL & "CdVerba, "
1500:             glbSQL = glbSQL & "InOperacao, "
1510:             glbSQL = glbSQL & "InValor) VALUES ("
1520:             glbSQL = glbSQL & "9, "
1530:             glbSQL = glbSQL & Val(glfVencimentoBase(CShort(glfContador)).campo1) & ", "
1540:             glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(glfVencimentoBase(CShort(glfContador)).campo3) & Chr(34) & ", "
1550:             If UCase(glfVencimentoBase(CShort(glfContador)).campo4) = "INTEGRAL" Then glfVencimentoBase(CShort(glfContador)).campo4 = "I"
1560:             If UCase(glfVencimentoBase(CShort(glfContador)).campo4) = "MENSAL" Then glfVencimentoBase(CShort(glfContador)).campo4 = "M"
1570:             glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(UCase(glfVencimentoBase(CShort(glfContador)).campo4)) & Chr(34) & ")"
1580:             If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma) Then
1590:                 Call supRollback()
1600:                 GoTo ErroTCE1
1610:             End If
1620:         Next

1630:         glbSQL = "DELETE from SisprevVerbasRendimentoBruto"
1640:         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma) Then GoTo ErroPA
1650:         For glfContador = 1 To VB6ArrayMethods.UBound6(glfRendimBruto, 1)
1660:             If glfRendimBruto(CShort(glfContador)).campo1 = "" Then
                    ' The third table is rewritten from glfRendimBruto. The changes already made
                    ' to the first two tables are not yet committed; they become permanent only at
                    ' supCommitTrans after the fourth table.
                    Exit For
1670:             End If
1680:             glbSQL = "INSERT INTO SisprevVerbasRendimentoBruto ("
1690:             glbSQL = glbSQL & "cdTipo, "
1700:             glbSQL = glbSQL & "CdVerba, "
1710:             glbSQL = glbSQL & "InOperacao, "
1720:             glbSQL = glbSQL & "InValor) VALUES ("
1730:             glbSQL = glbSQL & "9, "
1740:             glbSQL = glbSQL & Val(glfRendimBruto(CShort(glfContador)).campo1) & ", "
1750:             glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(glfRendimBruto(CShort(glfContador)).campo3) & Chr(34) & ", "
1760:             If UCase(glfRendimBruto(CShort(glfContador)).campo4) = "INTEGRAL" Then glfRendimBruto(CShort(glfContador)).campo4 = "I"
1770:             If UCase(glfRendimBruto(CShort(glfContador)).campo4) = "MENSAL" Then glfRendimBruto(CShort(glfContador)).campo4 = "M"
1780:             glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(UCase(glfRendimBruto(CShort(glfContador)).campo4)) & Chr(34) & ")"
1790:             If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma) Then
1800:                 Call supRollback()
1810:                 GoTo ErroTCE1
1820:             End If
1830:         Next
1840:         glbSQL = "DELETE from SisprevVerbasRemuneracoes"
1850:         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma) Then GoTo ErroPA
1860:         For glfContador = 1 To VB6ArrayMethods.UBound6(glfRemuneracoes, 1)
1870:             If glfRemuneracoes(CShort(glfContador)).campo1 = "" Then
                    ' The fourth table is rewritten from glfRemuneracoes. Reaching the commit
                    ' means every DELETE and INSERT in all four tables reported success.
                    Exit For
1880:             End If
1890:             glbSQL = "INSERT INTO SisprevVerbasRemuneracoes ("
1900:             glbSQL = glbSQL & "cdTipo, "
1910:             glbSQL = glbSQL & "CdVerba, "
1920:             glbSQL = glbSQL & "InOperacao, "
1930:             glbSQL = glbSQL & "InValor) VALUES ("
1940:             glbSQL = glbSQL & "9, "
1950:             glbSQL = glbSQL & Val(glfRemuneracoes(CShort(glfContador)).campo1) & ", "
1960:             glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(glfRemuneracoes(CShort(glfContador)).campo3) & Chr(34) & ", "
1970:             If UCase(glfRemuneracoes(CShort(glfContador)).campo4) = "INTEGRAL" Then glfRemuneracoes(CShort(glfContador)).campo4 = "I"
1980:             If UCase(glfRemuneracoes(CShort(glfContador)).campo4) = "MENSAL" Then glfRemuneracoes(CShort(glfContador)).campo4 = "M"
1990:             glbSQL = glbSQL & "" & Chr(34) & supDuplicaAspas(UCase(glfRemuneracoes(CShort(glfContador)).campo4)) & Chr(34) & ")"
2000:             If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma) Then
2010:                 Call supRollback()
2020:                 GoTo ErroTCE1
2030:             End If
2040:         Next
2050:         Call supCommitTrans()
2060:         Call LimpaFormNovo(Me)
              ' After the commit the arrays are emptied and refilled from the database, so the
              ' grids show what was actually stored, including the codes as read back and the I/M
              ' indicators.
              Call SubInicializacao_de_Campos()
              ' The reload sorts each table by cdVerba, so rows may appear in a different order
              ' than they were typed.
              Call SubLeituraTCE()
              ' SubLeituraTCE leaves GlfControle naming the last section it reached, so it is
              ' reset here to tab 0's grid.
              GlfControle = "RemunContrib"
              ' After focus moves to the button bar, the success path falls through into ErroTCE1.
              ' Grava therefore stays disabled until a cell changes again.
              Call supVoltaCampo(sbbButtonBar)
' Shared exit for two paths: a failed INSERT after supRollback, and a completed save. Both disable
' the Grava button and leave without showing an error.
ErroTCE1:
2080:         sbbButtonBar.ButtonEnabled("Grava") = False
2090:         Exit Sub
' Reached through On Error or a failed DELETE. supRetornaErroTraduzido turns Err into the message
' shown. Grava is not disabled on this path.
ErroPA:
2110:     Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
End Sub

''' <summary>
''' Discards unsaved edits. It empties the four arrays, reloads them from the database, and shows
''' tab 0 with GlfControle pointing at its grid. The enabled state of the Grava button is not
''' changed here.
''' </summary>
Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Try
110:     Call SubInicializacao_de_Campos()
        ' Must follow SubInicializacao_de_Campos, because SubLeituraTCE appends after whatever
        ' each array already holds.
        Call SubLeituraTCE()
        GlfControle = "RemunContrib"
        SSTab1.Tab = 0
    Catch ex As Exception
        ' Errors reach supTrataErro through the VB Err object, not through the caught exception.
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Removes the current row of the grid named by GlfControle. Entries after RowIndex shift down one
''' slot and the array shrinks by one. For example, with rows 1 to 3 and RowIndex 2, row 3 moves to
''' slot 2 and UBound becomes 2. The loop runs to the grid's Rows, so it relies on Rows matching
''' UBound. When the last remaining row is removed (UBound reaches 0), a blank row is appended, so a
''' grid never shows zero rows. A RowIndex of 0 does nothing.
''' </summary>
Private Sub excluilinha()

110:     If GlfControle = "RemunContrib" And trgRemContr.RowIndex > 0 Then
120:         For glfContador = trgRemContr.RowIndex + 1 To trgRemContr.Rows
130:             glfRemunContr(glfContador - 1).campo1 = glfRemunContr(CShort(glfContador)).campo1
140:             glfRemunContr(glfContador - 1).campo2 = glfRemunContr(CShort(glfContador)).campo2
150:             glfRemunContr(glfContador - 1).campo3 = glfRemunContr(CShort(glfContador)).campo3
160:             glfRemunContr(glfContador - 1).campo4 = glfRemunContr(CShort(glfContador)).campo4
170:         Next
180:         ReDim Preserve glfRemunContr(0 To VB6ArrayMethods.UBound6(glfRemunContr, 1) - 1)
190:         If VB6ArrayMethods.UBound6(glfRemunContr, 1) = 0 Then
200:             Call SubIncluiNovaLinhaRemunContr()
210:         Else
220:             trgRemContr.Rows = VB6ArrayMethods.UBound6(glfRemunContr, 1)
230:             trgRemContr.Refresh(0)
240:         End If
250:     End If
260:     If GlfControle = "VencimentoBase" And (TrgVencimentoBase.RowIndex > 0) Then
270:         For glfContador = TrgVencimentoBase.RowIndex + 1 To TrgVencimentoBase.Rows
280:             glfVencimentoBase(glfContador - 1).campo1 = glfVencimentoBase(CShort(glfContador)).campo1
290:             glfVencimentoBase(glfContador - 1).campo2 = glfVencimentoBase(CShort(glfContador)).campo2
300:             glfVencimentoBase(glfContador - 1).campo3 = glfVencimentoBase(CShort(glfContador)).campo3
310:             glfVencimentoBase(glfContador - 1).campo4 = glfVencimentoBase(CShort(glfContador)).campo4
320:         Next
330:         ReDim Preserve glfVencimentoBase(0 To VB6ArrayMethods.UBound6(glfVencimentoBase, 1) - 1)
340:         If VB6ArrayMethods.UBound6(glfVencimentoBase, 1) = 0 Then
350:             Call SubIncluiNovaLinhaVencimentoBase()
360:         Else
370:             TrgVencimentoBase.Rows = VB6ArrayMethods.UBound6(glfVencimentoBase, 1)
380:             TrgVencimentoBase.Refresh(0)
390:         End If
400:     End If
410:     If GlfControle = "RendBruto" And (TrgRendimentoBruto.RowIndex > 0) Then
420:         For glfContador = TrgRendimentoBruto.RowIndex + 1 To TrgRendimentoBruto.Rows
430:             glfRendimBruto(glfContador - 1).campo1 = glfRendimBruto(CShort(glfContador)).campo1
440:             glfRendimBruto(glfContador - 1).campo2 = glfRendimBruto(CShort(glfContador)).campo2
450:             glfRendimBruto(glfContador - 1).campo3 = glfRendimBruto(CShort(glfContador)).campo3
460:             glfRendimBruto(glfContador - 1).campo4 = glfRendimBruto(CShort(glfContador)).campo4
470:         Next
480:         ReDim Preserve glfRendimBruto(0 To VB6ArrayMethods.UBound6(glfRendimBruto, 1) - 1)
490:         If VB6ArrayMethods.UBound6(glfRendimBruto, 1) = 0 Then
500:             Call SubIncluiNovaLinhaRendimentoBruto()
510:         Else
520:             TrgRendimentoBruto.Rows = VB6ArrayMethods.UBound6(glfRendimBruto, 1)
530:             TrgRendimentoBruto.Refresh(0)
540:         End If
550:     End If
560:     If GlfControle = "Remuneracoes" And (TrgRemuneracao.RowIndex > 0) Then
570:         For glfContador = TrgRemuneracao.RowIndex + 1 To TrgRemuneracao.Rows
580:             glfRemuneracoes(glfContador - 1).campo1 = glfRemuneracoes(CShort(glfContador)).campo1
590:             glfRemuneracoes(glfContador - 1).campo2 = glfRemuneracoes(CShort(glfContador)).campo2
600:             glfRemuneracoes(glfContador - 1).campo3 = glfRemuneracoes(CShort(glfContador)).campo3
610:             glfRemuneracoes(glfContador - 1).campo4 = glfRemuneracoes(CShort(glfContador)).campo4
620:         Next
630:         ReDim Preserve glfRemuneracoes(0 To VB6ArrayMethods.UBound6(glfRemuneracoes, 1) - 1)
640:         If VB6ArrayMethods.UBound6(glfRemuneracoes, 1) = 0 Then
650:             Call SubIncluiNovaLinhaRemuneracoes()
660:         Else
670:             TrgRemuneracao.Rows = VB6ArrayMethods.UBound6(glfRemuneracoes, 1)
680:             TrgRemuneracao.Refresh(0)
690:         End If
700:     End If
End Sub

''' <summary>
''' Sets the tab captions, turns on the lookup button in column 1 of each grid, clears the form and
''' loads the four tables. SubInicializacao_de_Campos must run before SubLeituraTCE, because the
''' reader appends after the current contents of each array.
''' </summary>
Private Sub Form_Load()
    ' Any failure while loading is passed to supTrataErro, and the mouse pointer reset below is
    ' then skipped.
    Try
110:     Call ajustaPropriedadesPadrao(Me)
130:     ReDim glfTabItens(0 To 4)
140:     glfTabItens(1) = "&Remuneração de Contrib."
150:     glfTabItens(2) = "&Vencimento Base"
160:     glfTabItens(3) = "Rendimento &Bruto"
170:     glfTabItens(4) = "Rem&unerações"

190:     trgRemContr.ColumnButton(1) = True
200:     TrgVencimentoBase.ColumnButton(1) = True
210:     TrgRendimentoBruto.ColumnButton(1) = True
220:     TrgRemuneracao.ColumnButton(1) = True
230:     Call LimpaFormNovo(Me)
          ' Resets every array to the single unused slot 0 and every grid to zero rows.
          Call SubInicializacao_de_Campos()
          ' Fills the four arrays from the database; an empty table gets one blank row to type
          ' into.
          Call SubLeituraTCE()
          ' Row deletion starts out targeting tab 0's grid, which matches the tab shown next.
          GlfControle = "RemunContrib"
          SSTab1.Tab = 0
290:     VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Closes glbSnapShot when the form unloads. Any exception from Close is caught and ignored, and
''' Cancel is left unchanged.
''' </summary>
Private Sub Form_Unload(ByRef Cancel As Short)
    Try
110:     Call glbSnapShot.Close()
    Catch ex As Exception
    End Try
End Sub

''' <summary>
''' Appends one blank row to glfRemunContr and grows trgRemContr to match, so UBound 3 becomes 4 and
''' Rows becomes 4. When the array is in its empty state (UBound 0), the grid is cleared first. The
''' new row always goes at the end, whatever row the grid reported.
''' </summary>
Private Sub SubIncluiNovaLinhaRemunContr()
100:     If VB6ArrayMethods.UBound6(glfRemunContr, 1) = 0 Then
110:         trgRemContr.Clear()
120:     End If
130:     ReDim Preserve glfRemunContr(0 To VB6ArrayMethods.UBound6(glfRemunContr, 1) + 1)
140:     trgRemContr.Rows = VB6ArrayMethods.UBound6(glfRemunContr, 1)
150:     trgRemContr.Refresh(0)
End Sub

''' <summary>
''' Appends a blank row to glfVencimentoBase at the end and sets TrgVencimentoBase.Rows to the new
''' UBound. The grid is cleared first when the array was empty.
''' </summary>
Private Sub SubIncluiNovaLinhaVencimentoBase()
100:     If VB6ArrayMethods.UBound6(glfVencimentoBase, 1) = 0 Then
110:         TrgVencimentoBase.Clear()
120:     End If
130:     ReDim Preserve glfVencimentoBase(0 To VB6ArrayMethods.UBound6(glfVencimentoBase, 1) + 1)
140:     TrgVencimentoBase.Rows = VB6ArrayMethods.UBound6(glfVencimentoBase, 1)
150:     TrgVencimentoBase.Refresh(0)
End Sub

''' <summary>
''' Appends a blank row to glfRendimBruto at the end and keeps TrgRendimentoBruto.Rows equal to its
''' UBound. The grid is cleared first when the array was empty.
''' </summary>
Private Sub SubIncluiNovaLinhaRendimentoBruto()
100:     If VB6ArrayMethods.UBound6(glfRendimBruto, 1) = 0 Then
110:         TrgRendimentoBruto.Clear()
120:     End If
130:     ReDim Preserve glfRendimBruto(0 To VB6ArrayMethods.UBound6(glfRendimBruto, 1) + 1)
140:     TrgRendimentoBruto.Rows = VB6ArrayMethods.UBound6(glfRendimBruto, 1)
150:     TrgRendimentoBruto.Refresh(0)
End Sub

''' <summary>
''' Appends a blank row to glfRemuneracoes at the end and keeps TrgRemuneracao.Rows equal to its
''' UBound. The grid is cleared first when the array was empty.
''' </summary>
Private Sub SubIncluiNovaLinhaRemuneracoes()
100:     If VB6ArrayMethods.UBound6(glfRemuneracoes, 1) = 0 Then
110:         TrgRemuneracao.Clear()
120:     End If
130:     ReDim Preserve glfRemuneracoes(0 To VB6ArrayMethods.UBound6(glfRemuneracoes, 1) + 1)
140:     TrgRemuneracao.Rows = VB6ArrayMethods.UBound6(glfRemuneracoes, 1)
150:     TrgRemuneracao.Refresh(0)
End Sub
''' <summary>
''' Puts all four arrays into the empty state, with only slot 0 and UBound 0, and sets each grid to
''' zero rows. Callers follow it with SubLeituraTCE, which appends from slot 1 onwards.
''' </summary>
Private Sub SubInicializacao_de_Campos()
100:     ReDim glfRemunContr(0 To 0)
110:     trgRemContr.Rows = 0
120:     trgRemContr.Refresh(0)
130:     ReDim glfVencimentoBase(0 To 0)
140:     TrgVencimentoBase.Rows = 0
150:     TrgVencimentoBase.Refresh(0)
160:     ReDim glfRendimBruto(0 To 0)
170:     TrgRendimentoBruto.Rows = 0
180:     TrgRendimentoBruto.Refresh(0)
190:     ReDim glfRemuneracoes(0 To 0)
200:     TrgRemuneracao.Rows = 0
210:     TrgRemuneracao.Refresh(0)
End Sub
''' <summary>
''' Reads the four tables in tab order, each sorted by cdVerba, through the shared snfSisprevVerbas
''' recordset. Each record appends one slot: campo1 takes cdverba, campo2 the description from
''' Procuraverba, campo3 inOperacao (or "+" when null), and campo4 InValor (or a single space when
''' null). A table with no records gets one blank row instead. If a SELECT fails, the method returns
''' at once, so the remaining tabs stay empty with zero rows.
''' </summary>
Private Sub SubLeituraTCE()
100:     glbSQL = "SELECT * FROM SisprevVerbasRemuneracaoContrib"
110:     glbSQL = glbSQL & " ORDER BY cdVerba "
120:     If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShotReadOnly, glbPlataforma, snfSisprevVerbas) Then Exit Sub
          ' GlfControle follows the section being read, so after a full read it holds
          ' "Remuneracoes"; callers overwrite it afterwards.
          GlfControle = "RemunContrib"
130:         If snfSisprevVerbas.EOF Then
140:             Call SubIncluiNovaLinhaRemunContr()
150:             Call supTGPosicionaUltimaLinha(trgRemContr)

            Else
160:             Do While Not snfSisprevVerbas.EOF
170:                 ReDim Preserve glfRemunContr(0 To VB6ArrayMethods.UBound6(glfRemunContr, 1) + 1)
180:                 glfRemunContr(VB6ArrayMethods.UBound6(glfRemunContr, 1)).campo1 = snfSisprevVerbas("cdverba").Value
190:                 glfRemunContr(VB6ArrayMethods.UBound6(glfRemunContr, 1)).campo2 = Procuraverba(snfSisprevVerbas("cdverba").Value, " ")
200:                 glfRemunContr(VB6ArrayMethods.UBound6(glfRemunContr, 1)).campo3 = If(IsNull(snfSisprevVerbas("inOperacao").Value), "+", snfSisprevVerbas("inOperacao").Value)
210:                 glfRemunContr(VB6ArrayMethods.UBound6(glfRemunContr, 1)).campo4 = If(IsNull(snfSisprevVerbas("InValor").Value), " ", snfSisprevVerbas("InValor").Value)
220:                 trgRemContr.Rows = VB6ArrayMethods.UBound6(glfRemunContr, 1)
230:                 trgRemContr.RowIndex = VB6ArrayMethods.UBound6(glfRemunContr, 1)
240:                 snfSisprevVerbas.MoveNext()
250:             Loop
260:             trgRemContr.Rows = VB6ArrayMethods.UBound6(glfRemunContr, 1)
270:             trgRemContr.Refresh(0)
280:             Call supTGPosicionaUltimaLinha(trgRemContr)
290:         End If
300:         Call snfSisprevVerbas.Close()
310:         glbSQL = "SELECT * FROM SisprevVerbasVencimentoBase"
320:         glbSQL = glbSQL & " ORDER BY cdVerba "
330:         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShotReadOnly, glbPlataforma, snfSisprevVerbas) Then Exit Sub
              ' Tab 1 section. A null InValor becomes " ", which is not an empty string, so
              ' Grava's required check on column 4 passes for that row and the space is written
              ' back on save.
              GlfControle = "VencimentoBase"
340:             If snfSisprevVerbas.EOF Then
350:                 Call SubIncluiNovaLinhaVencimentoBase()
360:                 Call supTGPosicionaUltimaLinha(TrgVencimentoBase)
370:             Else
380:                 Do While Not snfSisprevVerbas.EOF
390:                     ReDim Preserve glfVencimentoBase(0 To VB6ArrayMethods.UBound6(glfVencimentoBase, 1) + 1)
400:                     glfVencimentoBase(VB6ArrayMethods.UBound6(glfVencimentoBase, 1)).campo1 = snfSisprevVerbas("cdverba").Value
410:                     glfVencimentoBase(VB6ArrayMethods.UBound6(glfVencimentoBase, 1)).campo2 = Procuraverba(snfSisprevVerbas("cdverba").Value, " ")
420:                     glfVencimentoBase(VB6ArrayMethods.UBound6(glfVencimentoBase, 1)).campo3 = If(IsNull(snfSisprevVerbas("inOperacao").Value), "+", snfSisprevVerbas("inOperacao").Value)
430:                     glfVencimentoBase(VB6ArrayMethods.UBound6(glfVencimentoBase, 1)).campo4 = If(IsNull(snfSisprevVerbas("InValor").Value), " ", snfSisprevVerbas("InValor").Value)
440:                     TrgVencimentoBase.Rows = VB6ArrayMethods.UBound6(glfVencimentoBase, 1)
450:                     TrgVencimentoBase.RowIndex = VB6ArrayMethods.UBound6(glfVencimentoBase, 1)
460:                     snfSisprevVerbas.MoveNext()
470:                 Loop
480:                 TrgVencimentoBase.Rows = VB6ArrayMethods.UBound6(glfVencimentoBase, 1)
490:                 TrgVencimentoBase.Refresh(0)
500:                 Call supTGPosicionaUltimaLinha(TrgVencimentoBase)
510:             End If
520:             Call snfSisprevVerbas.Close()
530:             glbSQL = "SELECT * FROM SisprevVerbasRendimentoBruto"
540:             glbSQL = glbSQL & " ORDER BY cdVerba "
550:             If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShotReadOnly, glbPlataforma, snfSisprevVerbas) Then Exit Sub
                  ' Tab 2 section. Loaded rows keep campo4 exactly as stored, and Fetch displays
                  ' "I" and "M" as Integral and Mensal. No blank row is added after existing
                  ' records; the user adds one through RowInsert or KeyDown code 1000.
                  GlfControle = "RendBruto"
560:                 If snfSisprevVerbas.EOF Then
570:                     Call SubIncluiNovaLinhaRendimentoBruto()
580:                     Call supTGPosicionaUltimaLinha(TrgRendimentoBruto)
590:                 Else
600:                     Do While Not snfSisprevVerbas.EOF
610:                         ReDim Preserve glfRendimBruto(0 To VB6ArrayMethods.UBound6(glfRendimBruto, 1) + 1)
620:                         glfRendimBruto(VB6ArrayMethods.UBound6(glfRendimBruto, 1)).campo1 = snfSisprevVerbas("cdverba").Value
630:                         glfRendimBruto(VB6ArrayMethods.UBound6(glfRendimBruto, 1)).campo2 = Procuraverba(snfSisprevVerbas("cdverba").Value, " ")
640:                         glfRendimBruto(VB6ArrayMethods.UBound6(glfRendimBruto, 1)).campo3 = If(IsNull(snfSisprevVerbas("inOperacao").Value), "+", snfSisprevVerbas("inOperacao").Value)
650:                         glfRendimBruto(VB6ArrayMethods.UBound6(glfRendimBruto, 1)).campo4 = If(IsNull(snfSisprevVerbas("InValor").Value), " ", snfSisprevVerbas("InValor").Value)
660:                         TrgRendimentoBruto.Rows = VB6ArrayMethods.UBound6(glfRendimBruto, 1)
670:                         TrgRendimentoBruto.RowIndex = VB6ArrayMethods.UBound6(glfRendimBruto, 1)
680:                         snfSisprevVerbas.MoveNext()
690:                     Loop
700:                     TrgRendimentoBruto.Rows = VB6ArrayMethods.UBound6(glfRendimBruto, 1)
710:                     TrgRendimentoBruto.Refresh(0)
720:                     Call supTGPosicionaUltimaLinha(TrgRendimentoBruto)
730:                 End If
740:                 Call snfSisprevVerbas.Close()
750:                 glbSQL = "SELECT * FROM SisprevVerbasRemuneracoes"
760:                 glbSQL = glbSQL & " ORDER BY cdVerba "
770:                 If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShotReadOnly, glbPlataforma, snfSisprevVerbas) Then Exit Sub
                      ' Tab 3 section; it is reached only if the three earlier SELECTs succeeded.
                      GlfControle = "Remuneracoes"
780:                     If snfSisprevVerbas.EOF Then
790:                         Call SubIncluiNovaLinhaRemuneracoes()
800:                         Call supTGPosicionaUltimaLinha(TrgRemuneracao)
810:                     Else
820:                         Do While Not snfSisprevVerbas.EOF
830:                             ReDim Preserve glfRemuneracoes(0 To VB6ArrayMethods.UBound6(glfRemuneracoes, 1) + 1)
840:                             glfRemuneracoes(VB6ArrayMethods.UBound6(glfRemuneracoes, 1)).campo1 = snfSisprevVerbas("cdverba").Value
850:                             glfRemuneracoes(VB6ArrayMethods.UBound6(glfRemuneracoes, 1)).campo2 = Procuraverba(snfSisprevVerbas("cdverba").Value, " ")
860:                             glfRemuneracoes(VB6ArrayMethods.UBound6(glfRemuneracoes, 1)).campo3 = If(IsNull(snfSisprevVerbas("inOperacao").Value), "+", snfSisprevVerbas("inOperacao").Value)
870:                             glfRemuneracoes(VB6ArrayMethods.UBound6(glfRemuneracoes, 1)).campo4 = If(IsNull(snfSisprevVerbas("InValor").Value), " ", snfSisprevVerbas("InValor").Value)
880:                             TrgRemuneracao.Rows = VB6ArrayMethods.UBound6(glfRemuneracoes, 1)
890:                             TrgRemuneracao.RowIndex = VB6ArrayMethods.UBound6(glfRemuneracoes, 1)
900:                             snfSisprevVerbas.MoveNext()
910:                         Loop
920:                         TrgRemuneracao.Rows = VB6ArrayMethods.UBound6(glfRemuneracoes, 1)
930:                         TrgRemuneracao.Refresh(0)
940:                         Call supTGPosicionaUltimaLinha(TrgRemuneracao)
950:                     End If
960:                     Call snfSisprevVerbas.Close()
End Sub

''' <summary>
''' supTGCellChange handles the edit, and Grava is enabled because any changed cell gives the form
''' something to save. A completed save disables it again.
''' </summary>
Private Sub trgRemContr_CellChange() Handles trgRemContr.CellChange
    Try
110:     Call supTGCellChange(trgRemContr)
120:     sbbButtonBar.ButtonEnabled("Grava") = True
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Column 2 holds the description looked up from the code, and CellValidate never stores it. A
''' click there therefore moves the cursor to the code column.
''' </summary>
Private Sub trgRemContr_Click() Handles trgRemContr.Click
    Try
        If trgRemContr.ColumnIndex = 2 Then
110:         trgRemContr.ColumnIndex = 1
        End If
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Opens the generic verba lookup. supConsultaTabela takes all its parameters from globals, so each
''' one is set just before the call. When glbPlataforma is 1 the database name is passed with an
''' empty connect string; any other value passes the ODBC connect string instead. A non-empty
''' glbItemSelect is placed in the current cell by supTGItemSelect, and a Tab keystroke moves on.
''' glbItemSelect is then set back to Null6 so a later lookup cannot reuse it. KeyDown code 1200
''' also calls this handler.
''' </summary>
Private Sub trgRemContr_ButtonClick() Handles trgRemContr.ButtonClick
    Try
110:     VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
120:     If glbPlataforma = 1 Then
130:         glbConnect = ""
140:         glbNomeDatabase = glbDataBaseEmpresa.Name
150:     Else
160:         glbNomeDatabase = ""
170:         glbConnect = glbDatabaseEmpresaODBC.Connect
180:     End If
190:     glbTituloConsulta = "Verbas"
200:     glbNomeTabela = "Verba"
210:     glbCampo = "[CdVerba] [dsVerba]"
220:     glbTamanhoColunas = "6 30"
230:     glbNomeColunas = "[Código] [Descrição]"
240:     glbRetorno = "cdVerba"
250:     glbSQL = "select * from verba order by CdVerba"
260:     Call supConsultaTabela("", Nothing)
270:     If glbItemSelect <> "" Then
280:         Call supTGItemSelect(trgRemContr)
290:         Call SendKeys("{TAB}", False)
300:         glbItemSelect = VB6VariantMethods.Null6
310:     End If
320:     VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Sets HelpContextID for the current column. trgRemContr uses 634001 to 634004 for columns 1 to 4,
''' and the other grids continue the sequence in tab order. Other column indexes leave the value
''' unchanged.
''' </summary>
Private Sub trgRemContr_ColumnChange() Handles trgRemContr.ColumnChange
    Try
110:     Select Case trgRemContr.ColumnIndex
            Case 1
120:             trgRemContr.HelpContextID = 634001
130:         Case 2
140:             trgRemContr.HelpContextID = 634002
150:         Case 3
160:             trgRemContr.HelpContextID = 634003
170:         Case 4
180:             trgRemContr.HelpContextID = 634004
190:     End Select
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Delegates to excluilinha. That removes the current row of the grid named by GlfControle, which
''' this grid's KeyDown sets, so the Row argument is not used.
''' </summary>
Private Sub trgRemContr_RowDelete(ByVal Row As Integer) Handles trgRemContr.RowDelete
    Try
110:     Call excluilinha()
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Supplies the text for cell (Row, col) from glfRemunContr. While RowIndex is 0, Value is left as
''' the grid passed it. The second Select repeats the first for columns 1 to 3 and rewrites column
''' 4.
''' </summary>
Private Sub trgRemContr_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgRemContr.Fetch
    Try
110:     If trgRemContr.RowIndex = 0 Then
120:         Exit Sub
130:     End If
140:     Select Case col
            Case 1
150:             Value = glfRemunContr(Row).campo1
160:         Case 2
170:             Value = glfRemunContr(Row).campo2
180:         Case 3
190:             Value = glfRemunContr(Row).campo3
200:         Case 4
210:             Value = glfRemunContr(Row).campo4
220:     End Select
230:     If trgRemContr.RowIndex = 0 Then
240:         Exit Sub
250:     End If
260:     Select Case col
            ' For column 4, "I" is shown as "Integral" and "M" as "Mensal", and those two full
            ' words pass through unchanged. Any other content keeps the raw campo4 set by the
            ' first Select, for example a single space from a null InValor.
            Case 1
270:             Value = glfRemunContr(Row).campo1
280:         Case 2
290:             Value = glfRemunContr(Row).campo2
300:         Case 3
310:             Value = glfRemunContr(Row).campo3
320:         Case 4
330:             If glfRemunContr(Row).campo4 = "I" Then Value = "Integral"
340:             If glfRemunContr(Row).campo4 = "M" Then Value = "Mensal"
350:             If glfRemunContr(Row).campo4 = "Integral" Or glfRemunContr(Row).campo4 = "Mensal" Then Value = glfRemunContr(Row).campo4
360:     End Select
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' supTGGotFocus receives the grid each time it gains focus.
''' </summary>
Private Sub trgRemContr_Enter() Handles trgRemContr.Enter
    Try
110:     Call supTGGotFocus(trgRemContr)
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Always appends at the end through SubIncluiNovaLinhaRemunContr; the Row argument is not used.
''' </summary>
Private Sub trgRemContr_RowInsert(ByVal Row As Integer) Handles trgRemContr.RowInsert
    Try
110:     Call SubIncluiNovaLinhaRemunContr()
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Marks this grid as the target of excluilinha before acting, then dispatches on the code returned
''' by supTGKeyDown. 800 focuses the Limpa button, 900 the button bar, 1000 appends a row, 1100
''' deletes the current row and 1200 opens the verba lookup. Other codes need no action here.
''' </summary>
Private Sub trgRemContr_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgRemContr.KeyDown
    Try
110:     GlfControle = "RemunContrib"
120:     Select Case supTGKeyDown(trgRemContr, KeyCode, Shift)
            Case 800
130:             Call supVoltaCampo(sbbButtonBar.Buttons.Item("Limpa"))
140:         Case 900
150:             Call supVoltaCampo(sbbButtonBar)
160:         Case 1000
170:             Call SubIncluiNovaLinhaRemunContr()
180:         Case 1100
190:             Call excluilinha()
200:         Case 1200
210:             Call trgRemContr_ButtonClick()
220:     End Select
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Every keystroke goes through supTGKeyPress, which receives KeyAscii by reference.
''' </summary>
Private Sub trgRemContr_keyPress(ByRef KeyAscii As Short) Handles trgRemContr.KeyPress
    Try
110:     Call supTGKeyPress(trgRemContr, KeyAscii)
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' When supTGLostFocus returns 1, supVoltaCampo sends focus back so the user stays in the grid.
''' </summary>
Private Sub trgRemContr_Leave() Handles trgRemContr.Leave
    Try
110:     If supTGLostFocus(trgRemContr) = 1 Then
120:         Call supVoltaCampo(trgRemContr)
130:     End If
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Row changes in trgRemContr are forwarded to supTGRowChange.
''' </summary>
Private Sub trgRemContr_RowChange() Handles trgRemContr.RowChange
    Try
110:     Call supTGRowChange(trgRemContr)
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Checks and stores one edited cell; setting Cancel to True rejects the value. Column 3 accepts
''' only "+" or "-", and an empty value is always refused as required. Column 4 accepts Mensal or
''' Integral in any case and stores "M" or "I". An empty indicator is accepted, unstored, on rows
''' before the last; on the last row it gets the invalid-indicator message. Column 2 has no case, so
''' edits there never reach the array.
''' </summary>
Private Sub trgRemContr_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRemContr.CellValidate
    ' When supValidaCampo returns False, the method returns without checking anything, and Cancel
    ' keeps its incoming value.
    Try
110:     If Not supValidaCampo(trgRemContr) Then Exit Sub
120:     Select Case col
            ' Code column. "0" is refused when IsNull reports any of the row's other fields as
            ' set. An empty code on a row before the last deletes that row. On the last row it is
            ' stored as empty, which marks the end of the data for Grava. Any other code must not
            ' equal another row's code by Val, so typing "7" where "07" exists is refused.
            ' Procuraverba must also return a description. campo1 then stores the text exactly as
            ' typed.
            Case 1
130:             If Value = "0" AndAlso ((Not IsNull(glfRemunContr(Row).campo2)) Or (Not IsNull(glfRemunContr(Row).campo3)) Or (Not IsNull(glfRemunContr(Row).campo4))) Then
140:                 Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
150:                 SSTab1.Tab = 0
160:                 Call SendKeys("{HOME}", False)
170:                 Cancel = True
180:             Else
190:                 If (Value = "") Then
200:                     If Row < VB6ArrayMethods.UBound6(glfRemunContr, 1) Then
210:                         Cancel = False
220:                         Call excluilinha()
                            ' After excluilinha the entries have shifted, so Row now holds the
                            ' next row's data. Falling through to the campo1 assignment would
                            ' blank it.
                            Exit Sub
230:                     End If
240:                 Else
250:                     For glfContador = 1 To VB6ArrayMethods.UBound6(glfRemunContr, 1)
260:                         If Val(glfRemunContr(CShort(glfContador)).campo1) = Val(Value) And glfContador <> Row Then
270:                             Call supSMsgBox("Verba já informada!", vbExclamation)
280:                             Call SendKeys("{HOME}", False)
290:                             Cancel = True
300:                             Exit Sub
310:                         End If
320:                     Next
330:                     glfRemunContr(Row).campo2 = Procuraverba(Val(Value), " ")
340:                     If glfRemunContr(Row).campo2 = "" Then
350:                         Call supSMsgBox("Verba não cadastrada!", vbExclamation)
360:                         Call SendKeys("{HOME}", False)
370:                         Cancel = True
380:                         Exit Sub
390:                     End If
400:                     trgRemContr.Refresh(0)
410:                 End If
420:                 glfRemunContr(Row).campo1 = Value
430:             End If
440:         Case 3
450:             If Value = "" Then
460:                 Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
470:                 Call SendKeys("{HOME}", False)
480:                 Cancel = True
490:                 SSTab1.Tab = 0
500:                 Exit Sub
510:             End If
520:             If Value = "" Then
530:                 If Row < VB6ArrayMethods.UBound6(glfRemunContr, 1) Then
540:                     Cancel = False
550:                     Exit Sub
560:                 End If
570:             End If
580:             If Value <> "-" And Value <> "+" Then
590:                 Call supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation)
600:                 Call SendKeys("{HOME}", False)
610:                 Cancel = True
620:                 Exit Sub
630:             End If
640:             glfRemunContr(Row).campo3 = Value
650:             trgRemContr.Refresh(0)
660:         Case 4
670:             If Value = "" Then
680:                 If Row < VB6ArrayMethods.UBound6(glfRemunContr, 1) Then
690:                     Cancel = False
700:                     Exit Sub
710:                 End If
720:             End If
730:             If UCase(Value) <> "MENSAL" And UCase(Value) <> "INTEGRAL" Then
740:                 Call supSMsgBox("Indicador Valor inválido!", vbExclamation)
750:                 Call SendKeys("{HOME}", False)
760:                 Cancel = True
770:                 Exit Sub
780:             End If
790:             If UCase(Value) = "INTEGRAL" Then glfRemunContr(Row).campo4 = "I"
800:             If UCase(Value) = "MENSAL" Then glfRemunContr(Row).campo4 = "M"
810:             trgRemContr.Refresh(0)
820:     End Select
    Catch ex As Exception
        ' Any exception during validation goes to supTrataErro, and Cancel keeps whatever value it
        ' had reached.
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Same as the tab 0 handler: supTGCellChange processes the edit and Grava is enabled.
''' </summary>
Private Sub TrgRemuneracao_CellChange() Handles TrgRemuneracao.CellChange
    Try
110:     Call supTGCellChange(TrgRemuneracao)
120:     sbbButtonBar.ButtonEnabled("Grava") = True
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Redirects a click on the description column to the code column.
''' </summary>
Private Sub TrgRemuneracao_Click() Handles TrgRemuneracao.Click
    Try
        If TrgRemuneracao.ColumnIndex = 2 Then
110:         TrgRemuneracao.ColumnIndex = 1
        End If
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Same verba lookup as trgRemContr_ButtonClick, with the chosen code placed in TrgRemuneracao.
''' KeyDown code 1200 also calls it.
''' </summary>
Private Sub TrgRemuneracao_ButtonClick() Handles TrgRemuneracao.ButtonClick
    Try
110:     VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
120:     If glbPlataforma = 1 Then
130:         glbConnect = ""
140:         glbNomeDatabase = glbDataBaseEmpresa.Name
150:     Else
160:         glbNomeDatabase = ""
170:         glbConnect = glbDatabaseEmpresaODBC.Connect
180:     End If
190:     glbTituloConsulta = "Verbas"
200:     glbNomeTabela = "Verba"
210:     glbCampo = "[CdVerba] [dsVerba]"
220:     glbTamanhoColunas = "6 30"
230:     glbNomeColunas = "[Código] [Descrição]"
240:     glbRetorno = "cdVerba"
250:     glbSQL = "select * from verba order by CdVerba"
260:     Call supConsultaTabela("", Nothing)
270:     If glbItemSelect <> "" Then
280:         Call supTGItemSelect(TrgRemuneracao)
290:         Call SendKeys("{TAB}", False)
300:         glbItemSelect = VB6VariantMethods.Null6
310:     End If
320:     VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Help topics 634013 to 634016 cover columns 1 to 4 of the tab 3 grid.
''' </summary>
Private Sub TrgRemuneracao_ColumnChange() Handles TrgRemuneracao.ColumnChange
    Try
110:     Select Case TrgRemuneracao.ColumnIndex
            Case 1
120:             TrgRemuneracao.HelpContextID = 634013
130:         Case 2
140:             TrgRemuneracao.HelpContextID = 634014
150:         Case 3
160:             TrgRemuneracao.HelpContextID = 634015
170:         Case 4
180:             TrgRemuneracao.HelpContextID = 634016
190:     End Select
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Removes a row through excluilinha, which acts only when GlfControle is "Remuneracoes", as set by
''' this grid's KeyDown.
''' </summary>
Private Sub TrgRemuneracao_RowDelete(ByVal Row As Integer) Handles TrgRemuneracao.RowDelete
    Try
110:     Call excluilinha()
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Supplies cell text from glfRemuneracoes using the same two-pass scheme as trgRemContr_Fetch.
''' Column 4 shows I/M as Integral/Mensal; any other content is shown raw. While RowIndex is 0,
''' nothing is supplied.
''' </summary>
Private Sub TrgRemuneracao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TrgRemuneracao.Fetch
    Try
110:     If TrgRemuneracao.RowIndex = 0 Then
120:         Exit Sub
130:     End If
140:     Select Case col
            Case 1
150:             Value = glfRemuneracoes(Row).campo1
160:         Case 2
170:             Value = glfRemuneracoes(Row).campo2
180:         Case 3
190:             Value = glfRemuneracoes(Row).campo3
200:         Case 4
210:             Value = glfRemuneracoes(Row).campo4
220:     End Select
230:     If TrgRemuneracao.RowIndex = 0 Then
240:         Exit Sub
250:     End If
260:     Select Case col
            Case 1
270:             Value = glfRemuneracoes(Row).campo1
280:         Case 2
290:             Value = glfRemuneracoes(Row).campo2
300:         Case 3
310:             Value = glfRemuneracoes(Row).campo3
320:         Case 4
330:             If glfRemuneracoes(Row).campo4 = "I" Then Value = "Integral"
340:             If glfRemuneracoes(Row).campo4 = "M" Then Value = "Mensal"
350:             If glfRemuneracoes(Row).campo4 = "Integral" Or glfRemuneracoes(Row).campo4 = "Mensal" Then Value = glfRemuneracoes(Row).campo4
360:     End Select
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' supTGGotFocus receives the tab 3 grid when it gains focus.
''' </summary>
Private Sub TrgRemuneracao_Enter() Handles TrgRemuneracao.Enter
    Try
110:     Call supTGGotFocus(TrgRemuneracao)
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Appends a blank row at the end of glfRemuneracoes, regardless of Row.
''' </summary>
Private Sub TrgRemuneracao_RowInsert(ByVal Row As Integer) Handles TrgRemuneracao.RowInsert
    Try
110:     Call SubIncluiNovaLinhaRemuneracoes()
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Sets GlfControle to "Remuneracoes" so deletions hit this grid, then maps the supTGKeyDown codes
''' 800, 900, 1000, 1100 and 1200 exactly as the tab 0 grid does.
''' </summary>
Private Sub TrgRemuneracao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TrgRemuneracao.KeyDown
    Try
110:     GlfControle = "Remuneracoes"
120:     Select Case supTGKeyDown(TrgRemuneracao, KeyCode, Shift)
            Case 800
130:             Call supVoltaCampo(sbbButtonBar.Buttons.Item("Limpa"))
140:         Case 900
150:             Call supVoltaCampo(sbbButtonBar)
160:         Case 1000
170:             Call SubIncluiNovaLinhaRemuneracoes()
180:         Case 1100
190:             Call excluilinha()
200:         Case 1200
210:             Call TrgRemuneracao_ButtonClick()
220:     End Select
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Keystrokes pass through supTGKeyPress.
''' </summary>
Private Sub TrgRemuneracao_keyPress(ByRef KeyAscii As Short) Handles TrgRemuneracao.KeyPress
    Try
110:     Call supTGKeyPress(TrgRemuneracao, KeyAscii)
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' If supTGLostFocus returns 1, focus is sent back into TrgRemuneracao.
''' </summary>
Private Sub TrgRemuneracao_Leave() Handles TrgRemuneracao.Leave
    Try
110:     If supTGLostFocus(TrgRemuneracao) = 1 Then
120:         Call supVoltaCampo(TrgRemuneracao)
130:     End If
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub TrgRemuneracao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgRemuneracao.CellValidate
    Try
110:     If Not supValidaCampo(TrgRemuneracao) Then Exit Sub
120:     Select Case col
            ' The duplicate test compares Val of each row's code against Val(Value), skipping the
            ' row being edited. A code that Procuraverba cannot describe is refused.
            Case 1
130:             If Value = "0" AndAlso ((Not IsNull(glfRemuneracoes(Row).campo2)) Or (Not IsNull(glfRemuneracoes(Row).campo3)) Or (Not IsNull(glfRemuneracoes(Row).campo4))) Then
140:                 Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
150:                 SSTab1.Tab = 3
160:                 Call SendKeys("{HOME}", False)
170:                 Cancel = True
180:             Else
190:                 If (Value = "") Then
200:                     If Row < VB6ArrayMethods.UBound6(glfRemuneracoes, 1) Then
210:                         Cancel = False
220:                         Call excluilinha()
                            ' Stops here because excluilinha has already shifted the array under
                            ' Row.
                            Exit Sub
230:                     End If
240:                 Else
250:                     For glfContador = 1 To VB6ArrayMethods.UBound6(glfRemuneracoes, 1)
260:                         If Val(glfRemuneracoes(CShort(glfContador)).campo1) = Val(Value) And glfContador <> Row Then
270:                             Call supSMsgBox("Verba já informada!", vbExclamation)
280:                             Call SendKeys("{HOME}", False)
290:                             Cancel = True
300:                             Exit Sub
310:                         End If
320:                     Next
330:                     glfRemuneracoes(Row).campo2 = Procuraverba(Val(Value), " ")
340:                     If glfRemuneracoes(Row).campo2 = "" Then
350:                         Call supSMsgBox("Verba não cadastrada!", vbExclamation)
360:                         Call SendKeys("{HOME}", False)
370:                         Cancel = True
380:                         Exit Sub
390:                     End If
400:                     TrgRemuneracao.Refresh(0)
410:                 End If
420:                 glfRemuneracoes(Row).campo1 = Value
430:             End If
440:         Case 3
450:             If Value = "" Then
460:                 Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
470:                 Call SendKeys("{HOME}", False)
480:                 Cancel = True
490:                 SSTab1.Tab = 3
500:                 Exit Sub
510:             End If
520:             If Value = "" Then
530:                 If Row < VB6ArrayMethods.UBound6(glfRemuneracoes, 1) Then
540:                     Cancel = False
550:                     Exit Sub
560:                 End If
570:             End If
580:             If Value <> "-" And Value <> "+" Then
590:                 Call supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation)
600:                 Call SendKeys("{HOME}", False)
610:                 Cancel = True
620:                 Exit Sub
630:             End If
640:             glfRemuneracoes(Row).campo3 = Value
650:             TrgRemuneracao.Refresh(0)
660:         Case 4
670:             If Value = "" Then
680:                 If Row < VB6ArrayMethods.UBound6(glfRemuneracoes, 1) Then
690:                     Cancel = False
700:                     Exit Sub
710:                 End If
720:             End If
730:             If UCase(Value) <> "MENSAL" And UCase(Value) <> "INTEGRAL" Then
740:                 Call supSMsgBox("Indicador Valor inválido!", vbExclamation)
750:                 Call SendKeys("{HOME}", False)
760:                 Cancel = True
770:                 Exit Sub
780:             End If
790:             If UCase(Value) = "INTEGRAL" Then glfRemuneracoes(Row).campo4 = "I"
800:             If UCase(Value) = "MENSAL" Then glfRemuneracoes(Row).campo4 = "M"
810:             TrgRemuneracao.Refresh(0)
820:     End Select
    Catch ex As Exception
        ' Exceptions are handed to supTrataErro through Err.
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Forwards the edit to supTGCellChange and enables Grava for tab 2.
''' </summary>
Private Sub TrgRendimentoBruto_CellChange() Handles TrgRendimentoBruto.CellChange
    Try
110:     Call supTGCellChange(TrgRendimentoBruto)
120:     sbbButtonBar.ButtonEnabled("Grava") = True
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Redirects a click on column 2 to the code column.
''' </summary>
Private Sub TrgRendimentoBruto_Click() Handles TrgRendimentoBruto.Click
    Try
        If TrgRendimentoBruto.ColumnIndex = 2 Then
110:         TrgRendimentoBruto.ColumnIndex = 1
        End If
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Same verba lookup as the other grids, with the chosen code placed in TrgRendimentoBruto.
''' </summary>
Private Sub TrgRendimentoBruto_ButtonClick() Handles TrgRendimentoBruto.ButtonClick
    Try
110:     VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
120:     If glbPlataforma = 1 Then
130:         glbConnect = ""
140:         glbNomeDatabase = glbDataBaseEmpresa.Name
150:     Else
160:         glbNomeDatabase = ""
170:         glbConnect = glbDatabaseEmpresaODBC.Connect
180:     End If
190:     glbTituloConsulta = "Verbas"
200:     glbNomeTabela = "Verba"
210:     glbCampo = "[CdVerba] [dsVerba]"
220:     glbTamanhoColunas = "6 30"
230:     glbNomeColunas = "[Código] [Descrição]"
240:     glbRetorno = "cdVerba"
250:     glbSQL = "select * from verba order by CdVerba"
260:     Call supConsultaTabela("", Nothing)
270:     If glbItemSelect <> "" Then
280:         Call supTGItemSelect(TrgRendimentoBruto)
290:         Call SendKeys("{TAB}", False)
300:         glbItemSelect = VB6VariantMethods.Null6
310:     End If
320:     VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Help topics 634009 to 634012 cover columns 1 to 4 of the tab 2 grid.
''' </summary>
Private Sub TrgRendimentoBruto_ColumnChange() Handles TrgRendimentoBruto.ColumnChange
    Try
110:     Select Case TrgRendimentoBruto.ColumnIndex
            Case 1
120:             TrgRendimentoBruto.HelpContextID = 634009
130:         Case 2
140:             TrgRendimentoBruto.HelpContextID = 634010
150:         Case 3
160:             TrgRendimentoBruto.HelpContextID = 634011
170:         Case 4
180:             TrgRendimentoBruto.HelpContextID = 634012
190:     End Select
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Deletes through excluilinha, which acts only when GlfControle is "RendBruto".
''' </summary>
Private Sub TrgRendimentoBruto_RowDelete(ByVal Row As Integer) Handles TrgRendimentoBruto.RowDelete
    Try
110:     Call excluilinha()
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Supplies cell text from glfRendimBruto with the same two-pass scheme and I/M translation as
''' trgRemContr_Fetch.
''' </summary>
Private Sub TrgRendimentoBruto_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TrgRendimentoBruto.Fetch
    Try
110:     If TrgRendimentoBruto.RowIndex = 0 Then
120:         Exit Sub
130:     End If
140:     Select Case col
            Case 1
150:             Value = glfRendimBruto(Row).campo1
160:         Case 2
170:             Value = glfRendimBruto(Row).campo2
180:         Case 3
190:             Value = glfRendimBruto(Row).campo3
200:         Case 4
210:             Value = glfRendimBruto(Row).campo4
220:     End Select
230:     If TrgRendimentoBruto.RowIndex = 0 Then
240:         Exit Sub
250:     End If
260:     Select Case col
            Case 1
270:             Value = glfRendimBruto(Row).campo1
280:         Case 2
290:             Value = glfRendimBruto(Row).campo2
300:         Case 3
310:             Value = glfRendimBruto(Row).campo3
320:         Case 4
330:             If glfRendimBruto(Row).campo4 = "I" Then Value = "Integral"
340:             If glfRendimBruto(Row).campo4 = "M" Then Value = "Mensal"
350:             If glfRendimBruto(Row).campo4 = "Integral" Or glfRendimBruto(Row).campo4 = "Mensal" Then Value = glfRendimBruto(Row).campo4
360:     End Select
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' supTGGotFocus receives the tab 2 grid when it gains focus.
''' </summary>
Private Sub TrgRendimentoBruto_Enter() Handles TrgRendimentoBruto.Enter
    Try
110:     Call supTGGotFocus(TrgRendimentoBruto)
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Appends a blank row at the end of glfRendimBruto, whatever Row is.
''' </summary>
Private Sub TrgRendimentoBruto_RowInsert(ByVal Row As Integer) Handles TrgRendimentoBruto.RowInsert
    Try
110:     Call SubIncluiNovaLinhaRendimentoBruto()
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Sets GlfControle to "RendBruto" so deletions hit this grid, then dispatches the supTGKeyDown
''' codes as the other grids do.
''' </summary>
Private Sub TrgRendimentoBruto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TrgRendimentoBruto.KeyDown
    Try
110:     GlfControle = "RendBruto"
120:     Select Case supTGKeyDown(TrgRendimentoBruto, KeyCode, Shift)
            Case 800
130:             Call supVoltaCampo(sbbButtonBar.Buttons.Item("Limpa"))
140:         Case 900
150:             Call supVoltaCampo(sbbButtonBar)
160:         Case 1000
170:             Call SubIncluiNovaLinhaRendimentoBruto()
180:         Case 1100
190:             Call excluilinha()
200:         Case 1200
210:             Call TrgRendimentoBruto_ButtonClick()
220:     End Select
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Keystrokes pass through supTGKeyPress.
''' </summary>
Private Sub TrgRendimentoBruto_keyPress(ByRef KeyAscii As Short) Handles TrgRendimentoBruto.KeyPress
    Try
110:     Call supTGKeyPress(TrgRendimentoBruto, KeyAscii)
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' If supTGLostFocus returns 1, focus returns to TrgRendimentoBruto.
''' </summary>
Private Sub TrgRendimentoBruto_Leave() Handles TrgRendimentoBruto.Leave
    Try
110:     If supTGLostFocus(TrgRendimentoBruto) = 1 Then
120:         Call supVoltaCampo(TrgRendimentoBruto)
130:     End If
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Same validation as trgRemContr_CellValidate, applied to glfRendimBruto, with tab 2 brought
''' forward on required-field errors. An empty indicator on the last row is refused by the
''' Mensal/Integral test.
''' </summary>
Private Sub TrgRendimentoBruto_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgRendimentoBruto.CellValidate
    Try
110:     If Not supValidaCampo(TrgRendimentoBruto) Then Exit Sub
120:     Select Case col
            ' Code column: "0" is checked first, then an empty code (delete, or store as end
            ' marker on the last row), then duplicates by Val, then the Procuraverba lookup.
            Case 1
130:             If Value = "0" AndAlso ((Not IsNull(glfRendimBruto(Row).campo2)) Or (Not IsNull(glfRendimBruto(Row).campo3)) Or (Not IsNull(glfRendimBruto(Row).campo4))) Then
140:                 Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
150:                 SSTab1.Tab = 2
160:                 Call SendKeys("{HOME}", False)
170:                 Cancel = True
180:             Else
190:                 If (Value = "") Then
200:                     If Row < VB6ArrayMethods.UBound6(glfRendimBruto, 1) Then
210:                         Cancel = False
220:                         Call excluilinha()
                            ' Stops here because excluilinha has already moved the next row into
                            ' slot Row.
                            Exit Sub
230:                     End If
240:                 Else
250:                     For glfContador = 1 To VB6ArrayMethods.UBound6(glfRendimBruto, 1)
260:                         If Val(glfRendimBruto(CShort(glfContador)).campo1) = Val(Value) And glfContador <> Row Then
270:                             Call supSMsgBox("Verba já informada!", vbExclamation)
280:                             Call SendKeys("{HOME}", False)
290:                             Cancel = True
300:                             Exit Sub
310:                         End If
320:                     Next
330:                     glfRendimBruto(Row).campo2 = Procuraverba(Val(Value), " ")
340:                     If glfRendimBruto(Row).campo2 = "" Then
350:                         Call supSMsgBox("Verba não cadastrada!", vbExclamation)
360:                         Call SendKeys("{HOME}", False)
370:                         Cancel = True
380:                         Exit Sub
390:                     End If
400:                     TrgRendimentoBruto.Refresh(0)
410:                 End If
420:                 glfRendimBruto(Row).campo1 = Value
430:             End If
440:         Case 3
450:             If Value = "" Then
460:                 Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
470:                 Call SendKeys("{HOME}", False)
480:                 Cancel = True
490:                 SSTab1.Tab = 2
500:                 Exit Sub
510:             End If
520:             If Value = "" Then
530:                 If Row < VB6ArrayMethods.UBound6(glfRendimBruto, 1) Then
540:                     Cancel = False
550:                     Exit Sub
560:                 End If
570:             End If
580:             If Value <> "-" And Value <> "+" Then
590:                 Call supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation)
600:                 Call SendKeys("{HOME}", False)
610:                 Cancel = True
620:                 Exit Sub
630:             End If
640:             glfRendimBruto(Row).campo3 = Value
650:             TrgRendimentoBruto.Refresh(0)
660:         Case 4
670:             If Value = "" Then
680:                 If Row < VB6ArrayMethods.UBound6(glfRendimBruto, 1) Then
690:                     Cancel = False
700:                     Exit Sub
710:                 End If
720:             End If
730:             If UCase(Value) <> "MENSAL" And UCase(Value) <> "INTEGRAL" Then
740:                 Call supSMsgBox("Indicador Valor inválido!", vbExclamation)
750:                 Call SendKeys("{HOME}", False)
760:                 Cancel = True
770:                 Exit Sub
780:             End If
790:             If UCase(Value) = "INTEGRAL" Then glfRendimBruto(Row).campo4 = "I"
800:             If UCase(Value) = "MENSAL" Then glfRendimBruto(Row).campo4 = "M"
810:             TrgRendimentoBruto.Refresh(0)
820:     End Select
    Catch ex As Exception
        ' Exceptions are handed to supTrataErro through Err.
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Forwards the edit to supTGCellChange and enables Grava for tab 1.
''' </summary>
Private Sub TrgVencimentoBase_CellChange() Handles TrgVencimentoBase.CellChange
    Try
110:     Call supTGCellChange(TrgVencimentoBase)
120:     sbbButtonBar.ButtonEnabled("Grava") = True
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Redirects a click on the description column to the code column.
''' </summary>
Private Sub TrgVencimentoBase_Click() Handles TrgVencimentoBase.Click
    Try
        If TrgVencimentoBase.ColumnIndex = 2 Then
110:         TrgVencimentoBase.ColumnIndex = 1
        End If
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Same verba lookup as the other grids, with the chosen code placed in TrgVencimentoBase.
''' </summary>
Private Sub TrgVencimentoBase_ButtonClick() Handles TrgVencimentoBase.ButtonClick
    Try
110:     VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
120:     If glbPlataforma = 1 Then
130:         glbConnect = ""
140:         glbNomeDatabase = glbDataBaseEmpresa.Name
150:     Else
160:         glbNomeDatabase = ""
170:         glbConnect = glbDatabaseEmpresaODBC.Connect
180:     End If
190:     glbTituloConsulta = "Verbas"
200:     glbNomeTabela = "Verba"
210:     glbCampo = "[CdVerba] [dsVerba]"
220:     glbTamanhoColunas = "6 30"
230:     glbNomeColunas = "[Código] [Descrição]"
240:     glbRetorno = "cdVerba"
250:     glbSQL = "select * from verba order by CdVerba"
260:     Call supConsultaTabela("", Nothing)
270:     If glbItemSelect <> "" Then
280:         Call supTGItemSelect(TrgVencimentoBase)
290:         Call SendKeys("{TAB}", False)
300:         glbItemSelect = VB6VariantMethods.Null6
310:     End If
320:     VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Help topics 634005 to 634008 cover columns 1 to 4 of the tab 1 grid.
''' </summary>
Private Sub TrgVencimentoBase_ColumnChange() Handles TrgVencimentoBase.ColumnChange
    Try
110:     Select Case TrgVencimentoBase.ColumnIndex
            Case 1
120:             TrgVencimentoBase.HelpContextID = 634005
130:         Case 2
140:             TrgVencimentoBase.HelpContextID = 634006
150:         Case 3
160:             TrgVencimentoBase.HelpContextID = 634007
170:         Case 4
180:             TrgVencimentoBase.HelpContextID = 634008
190:     End Select
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Deletes through excluilinha, which acts only when GlfControle is "VencimentoBase".
''' </summary>
Private Sub TrgVencimentoBase_RowDelete(ByVal Row As Integer) Handles TrgVencimentoBase.RowDelete
    Try
110:     Call excluilinha()
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Supplies cell text from glfVencimentoBase in a single pass. For column 4, "I" and "M" become
''' Integral and Mensal and the full words pass through. Any other content, such as the space from a
''' null InValor, leaves Value as the grid passed it, unlike the other three grids, which show the
''' raw campo4.
''' </summary>
Private Sub TrgVencimentoBase_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TrgVencimentoBase.Fetch
    Try
110:     If TrgVencimentoBase.RowIndex = 0 Then
120:         Exit Sub
130:     End If
140:     Select Case col
            Case 1
150:             Value = glfVencimentoBase(Row).campo1
160:         Case 2
170:             Value = glfVencimentoBase(Row).campo2
180:         Case 3
190:             Value = glfVencimentoBase(Row).campo3
200:         Case 4
210:             If glfVencimentoBase(Row).campo4 = "I" Then Value = "Integral"
220:             If glfVencimentoBase(Row).campo4 = "M" Then Value = "Mensal"
230:             If glfVencimentoBase(Row).campo4 = "Integral" Or glfVencimentoBase(Row).campo4 = "Mensal" Then Value = glfVencimentoBase(Row).campo4
240:     End Select
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' supTGGotFocus receives the tab 1 grid when it gains focus.
''' </summary>
Private Sub TrgVencimentoBase_Enter() Handles TrgVencimentoBase.Enter
    Try
110:     Call supTGGotFocus(TrgVencimentoBase)
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Appends a blank row at the end of glfVencimentoBase, whatever Row is.
''' </summary>
Private Sub TrgVencimentoBase_RowInsert(ByVal Row As Integer) Handles TrgVencimentoBase.RowInsert
    Try
110:     Call SubIncluiNovaLinhaVencimentoBase()
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Sets GlfControle to "VencimentoBase" so deletions hit this grid, then dispatches the
''' supTGKeyDown codes as the other grids do.
''' </summary>
Private Sub TrgVencimentoBase_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TrgVencimentoBase.KeyDown
    Try
110:     GlfControle = "VencimentoBase"
120:     Select Case supTGKeyDown(TrgVencimentoBase, KeyCode, Shift)
            Case 800
130:             Call supVoltaCampo(sbbButtonBar.Buttons.Item("Limpa"))
140:         Case 900
150:             Call supVoltaCampo(sbbButtonBar)
160:         Case 1000
170:             Call SubIncluiNovaLinhaVencimentoBase()
180:         Case 1100
190:             Call excluilinha()
200:         Case 1200
210:             Call TrgVencimentoBase_ButtonClick()
220:     End Select
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Keystrokes pass through supTGKeyPress.
''' </summary>
Private Sub TrgVencimentoBase_keyPress(ByRef KeyAscii As Short) Handles TrgVencimentoBase.KeyPress
    Try
110:     Call supTGKeyPress(TrgVencimentoBase, KeyAscii)
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' If supTGLostFocus returns 1, focus returns to TrgVencimentoBase.
''' </summary>
Private Sub TrgVencimentoBase_Leave() Handles TrgVencimentoBase.Leave
    Try
110:     If supTGLostFocus(TrgVencimentoBase) = 1 Then
120:         Call supVoltaCampo(TrgVencimentoBase)
130:     End If
    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Same validation as trgRemContr_CellValidate, applied to glfVencimentoBase, with tab 1 brought
''' forward on required-field errors. The indicator is stored as "I" or "M" after a case-insensitive
''' match, so "mensal" is accepted.
''' </summary>
Private Sub TrgVencimentoBase_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgVencimentoBase.CellValidate
    Try
110:     If Not supValidaCampo(TrgVencimentoBase) Then Exit Sub
120:     Select Case col
            ' Code column. A duplicate is detected by Val, so "010" and "10" count as the same
            ' code. Only text that passes both the duplicate and Procuraverba checks is stored in
            ' campo1.
            Case 1
130:             If Value = "0" AndAlso ((Not IsNull(glfVencimentoBase(Row).campo2)) Or (Not IsNull(glfVencimentoBase(Row).campo3)) Or (Not IsNull(glfVencimentoBase(Row).campo4))) Then
140:                 Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
150:                 SSTab1.Tab = 1
160:                 Call SendKeys("{HOME}", False)
170:                 Cancel = True
180:             Else
190:                 If (Value = "") Then
200:                     If Row < VB6ArrayMethods.UBound6(glfVencimentoBase, 1) Then
210:                         Cancel = False
220:                         Call excluilinha()
                            ' Stops here because the array has already shifted under Row.
                            Exit Sub
230:                     End If
240:                 Else
250:                     For glfContador = 1 To VB6ArrayMethods.UBound6(glfVencimentoBase, 1)
260:                         If Val(glfVencimentoBase(CShort(glfContador)).campo1) = Val(Value) And glfContador <> Row Then
270:                             Call supSMsgBox("Verba já informada!", vbExclamation)
280:                             Call SendKeys("{HOME}", False)
290:                             Cancel = True
300:                             Exit Sub
310:                         End If
320:                     Next
330:                     glfVencimentoBase(Row).campo2 = Procuraverba(Val(Value), " ")
340:                     If glfVencimentoBase(Row).campo2 = "" Then
350:                         Call supSMsgBox("Verba não cadastrada!", vbExclamation)
360:                         Call SendKeys("{HOME}", False)
370:                         Cancel = True
380:                         Exit Sub
390:                     End If
400:                     TrgVencimentoBase.Refresh(0)
410:                 End If
420:                 glfVencimentoBase(Row).campo1 = Value
430:             End If
440:         Case 3
450:             If Value = "" Then
460:                 Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
470:                 Call SendKeys("{HOME}", False)
480:                 Cancel = True
490:                 SSTab1.Tab = 1
500:                 Exit Sub
510:             End If
520:             If Value = "" Then
530:                 If Row < VB6ArrayMethods.UBound6(glfVencimentoBase, 1) Then
540:                     Cancel = False
550:                     Exit Sub
560:                 End If
570:             End If
580:             If Value <> "-" And Value <> "+" Then
590:                 Call supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation)
600:                 Call SendKeys("{HOME}", False)
610:                 Cancel = True
620:                 Exit Sub
630:             End If
640:             glfVencimentoBase(Row).campo3 = Value
650:             TrgVencimentoBase.Refresh(0)
660:         Case 4
670:             If Value = "" Then
680:                 If Row < VB6ArrayMethods.UBound6(glfVencimentoBase, 1) Then
690:                     Cancel = False
700:                     Exit Sub
710:                 End If
720:             End If
730:             If UCase(Value) <> "MENSAL" And UCase(Value) <> "INTEGRAL" Then
740:                 Call supSMsgBox("Indicador Valor inválido!", vbExclamation)
750:                 Call SendKeys("{HOME}", False)
760:                 Cancel = True
770:                 Exit Sub
780:             End If
790:             If UCase(Value) = "INTEGRAL" Then glfVencimentoBase(Row).campo4 = "I"
800:             If UCase(Value) = "MENSAL" Then glfVencimentoBase(Row).campo4 = "M"
810:             TrgVencimentoBase.Refresh(0)
820:     End Select
    Catch ex As Exception
        ' Exceptions are handed to supTrataErro through Err.
        Call supTrataErro(Err, Nothing)
    End Try
End Sub
End Class
