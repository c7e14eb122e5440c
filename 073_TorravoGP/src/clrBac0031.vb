' Loads two fixed-width text files from the folder selected in Dir1 into FichaFinanceira.
' sbbButtonBar_Grava first collects payment dates keyed by month from tab2.fpg. It then checks
' fichaf2.fpg in one pass, aborting if any qualifying line reaches the NBCASP month, and in a
' second pass inserts or updates a verba 1158 row per earlier line. The cancel buttons set
' LocCancela, which the read loops poll per line; the DoEvents6 calls let those clicks run.
Imports GP.Comum
Imports GP.Comum.Constantes
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Public Class clrBac0031
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Only the declined confirmation and the reset after the tab2.fpg phase clear this flag. A
    ''' True value left from earlier stops the first loop at once.
    ''' </summary>
    Dim LocCancela As Boolean

    Private Sub cmdCancela_Click()

        'Não Remova esta linha de código!
        Try

            LocCancela = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdFim_Click()

        'Não Remova esta linha de código!
        Try

            Call SULibrary.modSULIB.supFechaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdCancelaProcesso_Click()

        'Não Remova esta linha de código!
        Try

            ' Style 36 is the question icon with Yes/No buttons, and 6 is Yes.
            If SULibrary.modSULIB.supFMsgBox("M0001 - Confirma o cancelamento?", 36, 0) = 6 Then
                LocCancela = True
            Else
                LocCancela = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()

        ' In each 14-character entry, the first six characters are a month-then-year key and the
        ' last eight digits are a date. Element 0 is never filled, so searches start at 1.
        Dim GlbVetor() As modFixedString.VB6FixedString_14
        Dim IntI As Short
        Dim INtCont As Integer
        Dim StrData As String
        Dim StrArquivo As String
        Dim StrSQL As String
        Dim LinTmp As Object

        StrData = ""
        StrArquivo = Dir1.List(Dir1.ListIndex) & "\tab2.fpg"
        StrSQL = ""

        'Não Remova esta linha de código!
        On Error Resume Next
        ' Error 53 is file not found. A missing tab2.fpg leaves one entry of spaces that no key
        ' matches, so every line falls back to the first day of its month.
        VB6FileMethods.FileOpen6(1, StrArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number = 53 Then
            VB6ArrayMethods.Redim6(GlbVetor, 0, 1)
            GlbVetor(1).Value = Space(14)
            VB6FileMethods.FileClose6(1)
            Err.Number = 0
        Else

            'Não Remova esta linha de código!
            On Error GoTo 0
            VB6ArrayMethods.Redim6(GlbVetor, 0, 0)
            pnlMsg.Visible = True
            cmdCancelaProcesso.Visible = True
            pnlMsg.Caption = "Aguarde... Lendo Data de Pagamento"
            VB6Methods.DoEvents6()
            Do While Not VB6FileMethods.EOF6(1)
                If LocCancela = True Then
                    Exit Do
                End If
                LinTmp = VB6FileMethods.FileLineInput6(1)
                INtCont = INtCont + 1
                pnlMsg.Caption = "Aguarde... Lendo Data de Pagamento " & CStr(INtCont)
                VB6Methods.DoEvents6()
                ' Only lines starting with 64 then 000 are kept. Characters 6-11 become the key
                ' and 36-43 the date.
                If Mid(LinTmp, 1, 2) = "64" And Mid(LinTmp, 3, 3) = "000" Then
                    VB6ArrayMethods.RedimPreserve6(GlbVetor, 0, VB6ArrayMethods.UBound6(GlbVetor, 1) + 1)
                    GlbVetor(VB6ArrayMethods.UBound6(GlbVetor, 1)).Value = Mid(LinTmp, 6, 6) & Mid(LinTmp, 36, 8)
                End If
            Loop
            VB6FileMethods.FileClose6(1)
        End If

        'Não Remova esta linha de código!
        On Error GoTo 0
        ' Clearing the flag here means a cancel during the tab2.fpg read ends only that phase.
        LocCancela = False
        StrArquivo = Dir1.List(Dir1.ListIndex) & "\fichaf2.fpg"

        'Não Remova esta linha de código!
        On Error Resume Next
        ' On Error Resume Next stays in effect from here to the end of the method.
        VB6FileMethods.FileOpen6(1, StrArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number = 53 Then
            SULibrary.modSULIB.supSMsgBox("Arquivo " & StrArquivo & " não encontrado.", 48)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            pnlMsg.Visible = False
            cmdCancelaProcesso.Visible = False
            Exit Sub
        End If

        Call modGPLIB.subBuscaDtNbcasp()

        ' This checking pass writes nothing, so one offending line stops the import before any
        ' database change.
        Do While Not VB6FileMethods.EOF6(1)
            If LocCancela = True Then
                Exit Do
            End If
            LinTmp = VB6FileMethods.FileLineInput6(1)
            pnlMsg.Caption = "Aguarde... Consistindo arquivo... " & CStr(INtCont)
            VB6Methods.DoEvents6()
            ' Comparisons bind before And, and True is -1, so the bitwise And keeps the value at
            ' 126-127. The test holds when that value is nonzero, the amount at 224-234 is
            ' positive and the month is not before NBCASP's. The year at 10-13 and month at 14-15
            ' become 01/MM/YYYY, then yyyymm; for example, 2020 and 03 give 202003, below 202101.
            If Val(Mid(LinTmp, 126, 2)) And Val(Mid(LinTmp, 224, 11)) > 0 And VB6Methods.Format6(CStr("01") & "/" & VB6Methods.Format6(Mid(LinTmp, 14, 2), "00", 0, 0) & "/" & VB6Methods.Format6(Mid(LinTmp, 10, 4), "0000", 0, 0), "yyyymm", 0, 0) >= VB6Methods.Format6(GlbDtNBCASP, "yyyymm", 0, 0) Then
                supSMsgBox("Existe movimento com data de competência maior que data da NBCASP. A geração será cancelada.", 48)
                VB6FileMethods.FileClose6(1)
                Exit Sub
            End If
        Loop
        VB6FileMethods.FileClose6(1)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' The file is reopened for the writing pass, and INtCont restarts to count its lines.
        VB6FileMethods.FileOpen6(1, StrArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        pnlMsg.Caption = "Aguarde... Gravando Ficha Financeira"
        VB6Methods.DoEvents6()
        INtCont = 0
        Do While Not VB6FileMethods.EOF6(1)
            If LocCancela = True Then
                Exit Do
            End If
            LinTmp = VB6FileMethods.FileLineInput6(1)
            INtCont = INtCont + 1
            pnlMsg.Caption = "Aguarde... Gravando Ficha Financeira " & CStr(INtCont)
            VB6Methods.DoEvents6()
            ' This is the same filter as the checking pass, but it keeps months before the NBCASP
            ' month.
            If Val(Mid(LinTmp, 126, 2)) And Val(Mid(LinTmp, 224, 11)) > 0 And VB6Methods.Format6(CStr("01") & "/" & VB6Methods.Format6(Mid(LinTmp, 14, 2), "00", 0, 0) & "/" & VB6Methods.Format6(Mid(LinTmp, 10, 4), "0000", 0, 0), "yyyymm", 0, 0) < VB6Methods.Format6(GlbDtNBCASP, "yyyymm", 0, 0) Then
                ' The loop does not stop at a match, so the last matching entry wins.
                ' fCampoNumerico drops leading zeros and the mask restores them: 05032020 becomes
                ' 5032020, then 05/03/2020.
                For IntI = 1 To VB6ArrayMethods.UBound6(GlbVetor, 1)
                    If Mid(GlbVetor(IntI).Value, 1, 6) = Mid(LinTmp, 14, 2) & Mid(LinTmp, 10, 4) Then
                        StrData = VB6Methods.Format6(fCampoNumerico(Mid(GlbVetor(IntI).Value, 7, 8)), "00/00/0000", 0, 0)
                    End If
                Next IntI
                ' Without a dated entry, the payment date falls back to day 01 of the competency
                ' month, such as 01/03/2020.
                If StrData = "" Or StrData = "00/00/0000" Then
                    StrData = "01/" & VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 14, 2)), "00", 0, 0) & "/" & VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 10, 4)), "0000", 0, 0)
                End If
                ' This looks for a row with cdMatricula from characters 1-7, sqContrato from 8-9,
                ' the competency date, tpCalculo 9, sqHabilitacao 1 and cdVerba 1158. Dates use
                ' #mm/dd/yyyy# literals.
                StrSQL = "Select * from FichaFinanceira"
                StrSQL = StrSQL & " where cdMatricula =" & fCampoNumerico(Mid(LinTmp, 1, 7))
                StrSQL = StrSQL & " and   sqContrato  =" & fCampoNumerico(Mid(LinTmp, 8, 2))
                StrSQL = StrSQL & " and   dtCompetencia =#" & VB6Methods.Format6(CStr("01") & "/" & VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 14, 2)), "00", 0, 0) & "/" & VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 10, 4)), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                StrSQL = StrSQL & " and   tpCalculo = 9"
                StrSQL = StrSQL & " and   sqHabilitacao =1"
                StrSQL = StrSQL & " and   cdVerba = 1158"

                If Not supCreateRecordset(StrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trsRecSomenteLeitura, glbPlataforma, snpWork) Then
                    VB6Methods.ApplicationExit6()
                End If
                ' When no row exists, one is inserted marked inRetificacao B and inGerado S, with
                ' characters 126-127 as vlComplemento.
                If snpWork.EOF = True Then
                    glbSQL = "INSERT INTO FichaFinanceira "
                    glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) VALUES ("
                    glbSQL = glbSQL & fCampoNumerico(Mid(LinTmp, 1, 7)) & ", "
                    glbSQL = glbSQL & fCampoNumerico(Mid(LinTmp, 8, 2)) & ", "
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(CStr("01") & "/" & VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 14, 2)), "00", 0, 0) & "/" & VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 10, 4)), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#, "
                    glbSQL = glbSQL & CStr(9) & ", "
                    glbSQL = glbSQL & CStr(1) & ", "
                    glbSQL = glbSQL & CStr(1158) & ", "
                    glbSQL = glbSQL & "'" & "B" & "', "
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(StrData, "mm/dd/yyyy", 0, 0) & "#, "
                    glbSQL = glbSQL & "'" & Replace(Mid(LinTmp, 126, 2), "'", "''") & "', "
                    glbSQL = glbSQL & CStr(0) & ", "
                    ' The amount joins nine integer digits (224-232) and two decimals (233-234)
                    ' with a comma, as in 000012345,67, before conversion for SQL. vlIntegral and
                    ' vlMensal get the same value.
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 224, 9)), "000000000", 0, 0) & "," & VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 233, 2)), "00", 0, 0)) & ", "
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 224, 9)), "000000000", 0, 0) & "," & VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 233, 2)), "00", 0, 0)) & ", "
                    glbSQL = glbSQL & CStr(0) & ", "
                    glbSQL = glbSQL & CStr(0) & ", "
                    glbSQL = glbSQL & "'" & "S" & "', "
                    glbSQL = glbSQL & CStr(0) & ", "
                    glbSQL = glbSQL & CStr(0) & ", "
                    glbSQL = glbSQL & CStr(0) & ", "
                    glbSQL = glbSQL & "'" & "S" & "')"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trsRecTransacao, glbPlataforma) Then
                        Exit Sub
                    End If
                    GoTo TEM_REGISTRO
                End If
                ' The UPDATE also requires inRetificacao B, which the SELECT does not. An existing
                ' row with another value is neither changed nor duplicated.
                glbSQL = "UPDATE FichaFinanceira SET "
                glbSQL = glbSQL & " vlComplemento ='" & Replace(Mid(LinTmp, 126, 2), "'", "''") & "', "
                glbSQL = glbSQL & " vlIntegral = " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 224, 9)), "000000000", 0, 0) & "," & VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 233, 2)), "00", 0, 0)) & ", "
                glbSQL = glbSQL & " vlMensal =" & supConverteNumeroFormatoAmericano(VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 224, 9)), "000000000", 0, 0) & "," & VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 233, 2)), "00", 0, 0))
                glbSQL = glbSQL & " WHERE cdMatricula = " & fCampoNumerico(Mid(LinTmp, 1, 7))
                glbSQL = glbSQL & " AND sqContrato = " & fCampoNumerico(Mid(LinTmp, 8, 2))
                glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(CStr("01") & "/" & VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 14, 2)), "00", 0, 0) & "/" & VB6Methods.Format6(fCampoNumerico(Mid(LinTmp, 10, 4)), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND tpCalculo = 9"
                glbSQL = glbSQL & " AND sqHabilitacao = 1"
                glbSQL = glbSQL & " AND cdVerba = 1158"
                glbSQL = glbSQL & " AND inRetificacao = 'B'"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trsRecTransacao, glbPlataforma) Then
                    Exit Sub
                End If
            End If
TEM_REGISTRO:
        Loop
        VB6FileMethods.FileClose6(1)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        pnlMsg.Visible = False
        cmdCancelaProcesso.Visible = False
        Call VB6Methods.MsgBox6("Gravação com sucesso!", MsgBoxStyle.Exclamation, Nothing)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Function fCampoNumerico(ByVal parTexto As String) As String
        ' Val reads the leading number and ignores spaces, then Fix drops any fraction. So " 0012"
        ' gives 12, "12A" gives 12 and a blank gives 0.
        Return CStr(Fix(Val(parTexto)))
    End Function


    Public Sub Drive1_Change()

        'Não Remova esta linha de código!
        Try

            ' Pointing Dir1 at the chosen drive refreshes the folder list whose selection
            ' sbbButtonBar_Grava reads.
            Dir1.Path = Drive1.Drive

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents Dir1 As SUControls.SUDirListBox

    Public WithEvents pnlMsg As SUControls.SUSSPanel

    Public WithEvents Drive1 As SUControls.SUDriveListBox
End Class
