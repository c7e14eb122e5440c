' Tracks dependencies between verbas that are calculated by formulas. Verba_Associada asks the
' BaseFormula table whether a formula consumes a given verba. VERBAEMLOOP walks every verba and
' writes to LOOP.txt each consumed verba whose calculation sequence comes later than its
' consumer's. Verba_Pendente_Work and VerbaPendentePosterior work in memory on the class-level
' arrays arrayVerbaSequencia, arrayVerbaApontador and locVerbaPendente. The first inserts into
' locVerbaPendente, marked "N", the earlier-sequenced verbas whose formula text mentions a given
' verba; the second parses one verba's formula text to see whether any verba it references is
' still pending with that mark, so the arrays must be filled before either is called.
Imports VBLibrary.ADO
Imports SULibrary
Imports VBLibrary

Partial Public Class clrVerba
    Inherits SUControlador
#Region "Constantes privadas"
#End Region

#Region "Variáveis privadas"
#End Region

#Region "Ponteiros e conjuntos de dados privados"
#End Region

#Region "Funções privadas"
#End Region

#Region "Métodos privados"
    ''' <summary>
    ''' Returns Verdadeiro when BaseFormula has a row of formula PFormula whose content is PVerba,
    ''' under one of the eight listed types and with inMesReferencia 0. It returns 0 otherwise, also
    ''' when the query cannot be opened. Both parameters are placed unquoted in the SQL, so numeric
    ''' codes are expected.
    ''' </summary>
    Private Function Verba_Associada(ByVal PVerba, ByVal PFormula) As Int16
        '+------------------------------------------------------------------------+
        '¦ Função que checa se a Verba é calculada por uma fórmula que espera   ¦
        '¦ uma verba calculada pela verba passada no parâmetro.                 ¦
        '+------------------------------------------------------------------------+

        Dim strSQL As String
        Dim objRs As DAORecordset

        Verba_Associada = 0

        strSQL = "SELECT cdFormula from BaseFormula "
        ' The type list holds eight codes; HI, HM, ZP and ZN, which the formula-text scans in this
        ' class also match, are not part of this query.
        strSQL = strSQL & "WHERE  cdFormula = " & PFormula & _
                          "  and  (tpLancamento = 'VM' " & _
                          "   or   tpLancamento = 'VB' " & _
                          "   or   tpLancamento = 'VI' " & _
                          "   or   tpLancamento = 'VL' " & _
                          "   or   tpLancamento = 'QI' " & _
                          "   or   tpLancamento = 'QM' " & _
                          "   or   tpLancamento = 'CP' " & _
                          "   or   tpLancamento = 'CN') " & _
                          "  and   inMesReferencia = 0 " & _
                          "  and   cdConteudo   = " & PVerba

        ' The branch runs when the negated result of SupCreateRecordset compares equal to zero,
        ' that is, when the open call reports success; objRs is closed only inside it.
        If (Not SupCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, objRs)) = 0 Then
            ' Only existence matters: one row is enough, so the forward-only cursor is never
            ' advanced.
            If Not objRs.EOF Then
                Verba_Associada = Verdadeiro
            End If
            objRs.Close()
        End If

    End Function


    '-----------------------------------------------------------------------------------------------------------------------------------------

    Private Sub Verba_Pendente_Work(ByVal PVerba As Object, ByVal PSequencia As Object, ByVal PPosicao As Int16)
        '+------------------------------------------------------------------------+
        '¦ Procedimento que insere verbas que necessitam de recálculo face à    ¦
        '¦ inclusão de uma verba.                                               ¦
        '¦ Processamento:                                                       ¦
        '¦                                                                      ¦
        '+------------------------------------------------------------------------+

        With Me
            ' Scans arrayVerbaSequencia for entries calculated before PSequencia whose formula
            ' text mentions PVerba. Each one is inserted into locVerbaPendente right after
            ' position PPosicao, keeping the order in which the scan finds them.
            Dim y As Int16
            Dim Z As Int16
            Dim intLastVerba As Int16

            ' x is not declared in this method, so the counter is a member shared with other code
            ' of the class; scanning starts at 1, so index 0 of arrayVerbaSequencia is never
            ' examined.
            x = 1
            intLastVerba = VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)

            Do While x <= intLastVerba

                ' Only entries with an earlier calculation sequence and a real formula (CdFormula
                ' > 0) are candidates for recalculation.
                If (arrayVerbaSequencia(x).SqCalculo < PSequencia) And _
                   (arrayVerbaSequencia(x).CdFormula > 0) Then
                    ' The verba code is padded to four digits and followed by "00": for PVerba 57
                    ' the searched tokens are "VM005700", "ZP005700" and so on through the twelve
                    ' prefixes, and any one hit selects the entry.
                    If InStr(arrayVerbaSequencia(x).dsFormula, "VM" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse _
                       InStr(arrayVerbaSequencia(x).dsFormula, "ZP" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse _
                       InStr(arrayVerbaSequencia(x).dsFormula, "ZN" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse _
                       InStr(arrayVerbaSequencia(x).dsFormula, "VB" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse _
                       InStr(arrayVerbaSequencia(x).dsFormula, "VI" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse _
                       InStr(arrayVerbaSequencia(x).dsFormula, "VL" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse _
                       InStr(arrayVerbaSequencia(x).dsFormula, "QI" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse _
                       InStr(arrayVerbaSequencia(x).dsFormula, "QM" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse _
                       InStr(arrayVerbaSequencia(x).dsFormula, "HI" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse _
                       InStr(arrayVerbaSequencia(x).dsFormula, "HM" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse _
                       InStr(arrayVerbaSequencia(x).dsFormula, "CP" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse _
                       InStr(arrayVerbaSequencia(x).dsFormula, "CN" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 Then
                        ' Grows locVerbaPendente by one slot so the shift below has room.
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(locVerbaPendente, 0, VBLibrary.VB6ArrayMethods.UBound6(locVerbaPendente, 1) + 1)
                        ' Moves every element from the last down to PPosicao+1 one place up,
                        ' walking downward so no element is overwritten before it is copied;
                        ' fields are copied one by one, including the Value of InAlterouSequencia.
                        For Z = VBLibrary.VB6ArrayMethods.UBound6(locVerbaPendente, 1) To PPosicao + 1 Step -1
                            locVerbaPendente(Z).cdVerba = locVerbaPendente(Z - 1).cdVerba
                            locVerbaPendente(Z).SqCalculo = locVerbaPendente(Z - 1).SqCalculo
                            locVerbaPendente(Z).CdFormula = locVerbaPendente(Z - 1).CdFormula
                            locVerbaPendente(Z).InAlterouSequencia.Value = locVerbaPendente(Z - 1).InAlterouSequencia.Value
                            locVerbaPendente(Z).cdverbaOrigem = locVerbaPendente(Z - 1).cdverbaOrigem
                        Next Z

                        ' Example: pending list A,B,C at 0..2 with PPosicao 1; the first match M
                        ' goes to index 2, giving A,B,M,C.
                        y = PPosicao + 1
                        locVerbaPendente(y).cdVerba = arrayVerbaSequencia(x).cdVerba
                        locVerbaPendente(y).SqCalculo = arrayVerbaSequencia(x).SqCalculo
                        locVerbaPendente(y).CdFormula = arrayVerbaSequencia(x).CdFormula
                        ' VerbaPendentePosterior looks only for entries with the "N" mark;
                        ' cdverbaOrigem records which verba caused the insertion.
                        locVerbaPendente(y).InAlterouSequencia.Value = "N"
                        locVerbaPendente(y).cdverbaOrigem = PVerba

                        ' PPosicao is passed ByVal, so this advance is local: a second match N
                        ' lands after M (A,B,M,N,C), and the caller's position is unchanged.
                        PPosicao = PPosicao + 1
                    End If
                End If
                x = x + 1
            Loop
        End With

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------

    Private Sub VERBAEMLOOP()
        '+------------------------------------------------------------------------+
        '¦ Procedimento que verifica se duas verbas cálculam uma a outro criando¦
        '¦ loops não planejados.                                                ¦
        '¦ Processamento:                                                       ¦
        '¦                                                                      ¦
        '+------------------------------------------------------------------------+

        Dim strSQL As String
        ' For every verba, loads the verbas its formula consumes and reports each one whose
        ' SqCalculo is greater than the consumer's. The report goes to LOOP.txt in the application
        ' folder, and a message box tells whether anything was found.
        Dim objRs, objRsFormula, objRsVerba, objRsExiste As VBLibrary.DAORecordset
        Dim Falha As Int16
        Dim FalhaGeral As Int16

        ' File number 1 is opened for output, replacing any earlier LOOP.txt; every report line
        ' below writes to this number.
        VBLibrary.VB6FileMethods.FileOpen6(1, VBLibrary.VB6Methods.App6.Path + "\LOOP.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        strSQL = "Select * from verba"
        If (Not SupCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, objRs)) = 0 Then
            ' FalhaGeral becomes Verdadeiro once any out-of-order dependency is found and selects
            ' the closing message.
            FalhaGeral = 0
            Do While Not objRs.EOF
                strSQL = "SELECT cdConteudo FROM BaseFormula"
                strSQL = strSQL & " WHERE (BaseFormula.tpLancamento = 'VM'"
                strSQL = strSQL & " or BaseFormula.tpLancamento = 'VB'"
                strSQL = strSQL & " or BaseFormula.tpLancamento = 'VI'"
                strSQL = strSQL & " or BaseFormula.tpLancamento = 'VL'"
                strSQL = strSQL & " or BaseFormula.tpLancamento = 'QI'"
                strSQL = strSQL & " or BaseFormula.tpLancamento = 'QM'"
                strSQL = strSQL & " or BaseFormula.tpLancamento = 'CP'"
                strSQL = strSQL & " or BaseFormula.tpLancamento = 'CN')"
                strSQL = strSQL & " and inMesReferencia = 0"
                ' Same eight types and inMesReferencia 0 filter as Verba_Associada, here listing
                ' every content code of the current verba's formula.
                strSQL = strSQL & " and BaseFormula.cdFormula = " & objRs("CdFormula").Value
                ' A failure to open any nested recordset jumps to Fim, ending the check without a
                ' closing message.
                If Not SupCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, objRsVerba) Then GoTo Fim
                ' Falha is reset for each verba so its header block is written once, before its
                ' first offending dependency.
                Falha = Verdadeiro
                Do While Not objRsVerba.EOF
                    strSQL = "Select * from verba where cdVerba = " & objRsVerba("CdConteudo").Value
                    If Not SupCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, objRsExiste) Then GoTo Fim
                    ' Example: verba 10 with SqCalculo 5 whose formula uses verba 20 with
                    ' SqCalculo 8 is reported; equal sequences are not.
                    If objRs("SqCalculo").Value < objRsExiste("SqCalculo").Value Then
                        FalhaGeral = Verdadeiro
                        If Falha Then
                            strSQL = "Select * from Formula where cdFormula = " & objRs("CdFormula").Value
                            If Not SupCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, objRsFormula) Then GoTo Fim
                            VBLibrary.VB6FileMethods.FilePrintLine6(1, " ")
                            VBLibrary.VB6FileMethods.FilePrintLine6(1, "--------------------------------------------------------------")
                            VBLibrary.VB6FileMethods.FilePrintLine6(1, "Verba: " & objRs("cdVerba").Value & " Seq: " & objRs("SqCalculo").Value & " Fórmula: " & objRs("CdFormula").Value)
                            VBLibrary.VB6FileMethods.FilePrintLine6(1, " ")
                            VBLibrary.VB6FileMethods.FilePrintLine6(1, "       " & objRsFormula("dsComposicaoFormula").Value)
                            VBLibrary.VB6FileMethods.FilePrintLine6(1, " ")
                            objRsFormula.Close()
                            Falha = Falso
                        End If
                        ' One line per offending dependency, listed under its header.
                        VBLibrary.VB6FileMethods.FilePrintLine6(1, "Verba: " & objRsExiste("cdVerba").Value & " Seq: " & objRsExiste("SqCalculo").Value)
                    End If
                    objRsExiste.Close()
                    objRsVerba.MoveNext()
                Loop
                objRsVerba.Close()
                objRs.MoveNext()
            Loop
            ' The file is closed before the message box, so the report is complete when the user
            ' is told to read it.
            VBLibrary.VB6FileMethods.FileClose6(1)
            objRs.Close()
            If FalhaGeral Then
                VBLibrary.VB6Methods.MsgBox6("Término da verificação, verifique o arquivo LOOP.txt.", MsgBoxStyle.OkOnly, Nothing)
            Else
                VBLibrary.VB6Methods.MsgBox6("Término da verificação.", MsgBoxStyle.OkOnly, Nothing)
            End If
        End If

' Reached both on normal completion and on early exits from the nested queries.
Fim:

    End Sub

    ''' <summary>
    ''' Reads the formula text of PVerba and returns Verdadeiro as soon as a verba it references
    ''' sits in locVerbaPendente at index PInicio or later with InAlterouSequencia "N"; otherwise
    ''' returns 0.
    ''' </summary>
    Private Function VerbaPendentePosterior(ByVal PVerba, ByVal PInicio) As Int16
        '+------------------------------------------------------------------------+
        '¦ Função que verifica se uma verba calculada pela Verba Passada como   ¦
        '¦ parâmetro é calculada por uma fórmula que espera uma verba que está  ¦
        '¦ pendente.                                                            ¦
        '+------------------------------------------------------------------------+

        Dim strVerbas As String
        Dim strRefVerba As String
        Dim intVerba, y As Int16

        ' arrayVerbaApontador maps a verba code to its index in arrayVerbaSequencia, so PVerba
        ' must be a valid index into arrayVerbaApontador.
        strVerbas = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula
        strRefVerba = ""
        VerbaPendentePosterior = 0

        ' The exact text "& #" counts as a formula with no references; any other text has its
        ' first four characters dropped before parsing.
        If strVerbas = "& #" Then
            strVerbas = ""
        Else
            strVerbas = Mid$(strVerbas, 5)
        End If

        ' Each pass removes at least eight characters, and Mid$ past the end yields an empty
        ' string, so the loop ends even without a trailing "#".
        Do While strVerbas <> ""

            ' A chunk counts as a reference only when characters 7–8 are "00", with a two-letter
            ' type in 1–2 and a four-digit verba code in 3–6.
            strRefVerba = Mid(strVerbas, 1, 9)
            intVerba = 0

            If Mid$(strRefVerba, 7, 2) = "00" Then

                ' The twelve accepted types match those Verba_Pendente_Work searches for; any
                ' other prefix leaves intVerba at 0 and the chunk is skipped.
                Select Case Mid$(strRefVerba, 1, 2)
                    Case "VM"
                        ' The four characters are converted to Int16 implicitly, so "0057" gives
                        ' 57.
                        intVerba = Mid$(strRefVerba, 3, 4)
                    Case "ZP"
                        intVerba = Mid$(strRefVerba, 3, 4)
                    Case "ZN"
                        intVerba = Mid$(strRefVerba, 3, 4)
                    Case "VB"
                        intVerba = Mid$(strRefVerba, 3, 4)
                    Case "VI"
                        intVerba = Mid$(strRefVerba, 3, 4)
                    Case "VL"
                        intVerba = Mid$(strRefVerba, 3, 4)
                    Case "QI"
                        intVerba = Mid$(strRefVerba, 3, 4)
                    Case "QM"
                        intVerba = Mid$(strRefVerba, 3, 4)
                    Case "HI"
                        intVerba = Mid$(strRefVerba, 3, 4)
                    Case "HM"
                        intVerba = Mid$(strRefVerba, 3, 4)
                    Case "CP"
                        intVerba = Mid$(strRefVerba, 3, 4)
                    Case "CN"
                        intVerba = Mid$(strRefVerba, 3, 4)

                End Select

                ' Example: chunk "VM005700" yields 57; if locVerbaPendente holds verba 57 marked
                ' "N" at an index from PInicio on, the result is Verdadeiro.
                If intVerba > 0 Then
                    For y = PInicio To VBLibrary.VB6ArrayMethods.UBound6(locVerbaPendente, 1)
                        If locVerbaPendente(y).cdVerba = intVerba And locVerbaPendente(y).InAlterouSequencia.Value = "N" Then
                            VerbaPendentePosterior = Verdadeiro
                            Exit Function
                        End If
                    Next y
                End If

            End If

            ' Drops the first eight characters, the reference or text just examined.
            strVerbas = Mid$(strVerbas, 9) 'tirando a verba ou texto

            If Trim(strVerbas) = "#" Then 'tirando o #, se for o caso
                strVerbas = ""
            Else
                ' After the reference, a leading "&" means five more characters are removed,
                ' otherwise three.
                If Trim(Mid(strVerbas, 1, 2)) = "&" Then
                    strVerbas = Mid$(strVerbas, 6) 'tirando &
                Else
                    strVerbas = Mid$(strVerbas, 4) 'tirando ; 
                End If
            End If

        Loop

    End Function
#End Region

End Class
