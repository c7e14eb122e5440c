' Builds semicolon-separated export files of organs (one line per company), job positions and
' paying sources (organisational units) from the company database. Each generator opens its file
' with FunAbreArquivo, reads rows through supCreateRecordset, and assembles every line in the
' shared field glfRegistro. It then passes the line through SubTiraEnter, writes it with
' FilePrintLine6, and shows the running count from glfTotalReg on pnlAviso. The generators share
' glfNroArquivo, glfRegistro, glfTotalReg and the glfCancela flag, which is checked before every
' row while DoEvents6 keeps the form responsive. FunTiraAcentuacao reduces names to uppercase
' printable ASCII, and RetornaMascaraOrganograma supplies the code mask used for paying sources.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.GP.modComum

Partial Friend Class frmSisprevGera
    Inherits frmBase


    ' variável que armazena a linha a ser gravada no arquivo!

    Private Function FunTiraAcentuacao(ByVal pLinha) As Object
        ' Walks the text one character at a time and writes exactly one output character per input
        ' character, so the length never changes. For example, "Sã.o" becomes "SA O".
        Dim wCont As Short
        Dim wLetra As String
        Dim SNome As String
        wLetra = ""
        SNome = ""
        On Error Resume Next
        For wCont = 1 To Len6(pLinha)
            wLetra = Mid(pLinha, wCont, 1)
            Select Case wLetra
                Case "á", "à", "â", "ä", "ã"
                    wLetra = "A"
                Case "Á", "À", "Â", "Ä", "Ã"
                    wLetra = "A"
                Case "é", "è", "ê", "ë"
                    wLetra = "E"
                Case "É", "È", "Ê", "Ë"
                    wLetra = "E"
                Case "í", "ì", "î", "ï"
                    wLetra = "I"
                Case "Í", "Ì", "Î", "Ï"
                    wLetra = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    wLetra = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    wLetra = "O"
                Case "ú", "ù", "û", "ü"
                    wLetra = "U"
                Case "Ú", "Ù", "Û", "Ü"
                    wLetra = "U"
                Case "ý", "ÿ"
                    wLetra = "Y"
                Case "Ý"
                    wLetra = "Y"
                Case "ç"
                    wLetra = "C"
                Case "Ç"
                    wLetra = "C"
                Case "ñ"
                    wLetra = "N"
                Case "Ñ"
                    wLetra = "N"
                Case "º"
                    wLetra = "O"
                Case "ª"
                    wLetra = "A"
                Case "."
                    wLetra = " "

            End Select
            ' The empty Then branch keeps only printable ASCII 32–126. Every other character,
            ' including accented letters not listed above, becomes a space.
            If Asc(wLetra) > 31 And Asc(wLetra) < 127 Then
            Else
                wLetra = " "
            End If
            SNome = SNome + wLetra
        Next
        On Error GoTo 0
        ' Unaccented lowercase letters pass through the Select unchanged and are only uppercased
        ' here.
        FunTiraAcentuacao = UCase(SNome)
    End Function

    ''' <summary>
    ''' Returns 0 on failure or cancel. On success it returns True, which converts to -1 in a Short,
    ''' so callers should test for nonzero rather than for 1.
    ''' </summary>
    Private Function FunGeraOrgao() As Short
        Dim tabEmpresa As DAORecordset
        pnlAviso.Caption = "Aguarde... Gerando Órgão "
        FunGeraOrgao = 0
        'removido filtro por empresa a pedido do Status 2372
        glfNroArquivo = FunAbreArquivo("ORGAOS")
        If glfNroArquivo = -1 Then Exit Function
        ' Every company row is exported as "code;NAME;", with the trailing semicolon kept.
        glbSQL = "SELECT DISTINCT Empresa.CdEmpresa , Empresa.nmEmpresa FROM Empresa"     'Status 2372
        ' A failed query jumps to TrataErro, leaving the return value at 0.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, tabEmpresa) Then GoTo TrataErro
        Do While Not tabEmpresa.EOF
            ' On cancel the loop stops, the file is still closed below, and the return value stays
            ' 0.
            If glfCancela Then Exit Do
            DoEvents6()
            glfRegistro = tabEmpresa!cdEmpresa.Value
            glfRegistro &= ";" & UCase(FunTiraAcentuacao(tabEmpresa!nmEmpresa.Value)) & ";" 'Status 2372
            ' Called after glfRegistro is fully built and before it is written, so the whole line
            ' is processed.
            SubTiraEnter()

            FilePrintLine6(glfNroArquivo, glfRegistro)
            glfTotalReg += 1
            pnlAviso.Caption = "Aguarde... Gerando Órgão " & Format6(glfTotalReg, "00000", 0, 0)

            tabEmpresa.MoveNext()
        Loop
        tabEmpresa.Close()

        FileClose6(glfNroArquivo)
        If Not glfCancela Then
            FunGeraOrgao = True
        End If
        ' Resets the shared counter so the next generated file starts its count from 1.
        glfTotalReg = 0
        Exit Function

TrataErro:
    End Function

    ''' <summary>
    ''' Writes lines of the form "code;NAME;CBO;;;S/N;". The CBO field is the group code followed by
    ''' the CBO code padded to two digits; for example, group 2312 with code 5 gives 231205.
    ''' </summary>
    Private Function FunGeraCargo() As Short
        Dim tabCargo As DAORecordset
        Dim Reltabcargo As DAORecordset
        pnlAviso.Caption = "Aguarde...Gerando Cargo "
        FunGeraCargo = 0
        glfNroArquivo = FunAbreArquivo("CARGOS")
        If glfNroArquivo = -1 Then Exit Function
        glbSQL = "SELECT * FROM cargo ORDER BY cdCargo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, tabCargo) Then GoTo TrataErro
        Do While Not tabCargo.EOF
            If glfCancela Then Exit Do
            DoEvents6()

            glfNome = FunTiraAcentuacao(tabCargo!dsCargo.Value)
            ' The name is deaccented first, then passed through LimpaDados and uppercased again.
            glfNome = UCase(LimpaDados(glfNome, 0))
            glfRegistro = tabCargo!cdCargo.Value
            glfRegistro = glfRegistro & ";" & glfNome

            glfRegistro = glfRegistro & ";" & tabCargo!cdGrupoCBOCargo.Value & Format6(tabCargo!CdCboCargo.Value, "00", 0, 0) & ";" & ";" & ";"

            ' Runs a lookup for each position: S when at least one row in
            ' SisprevCargosGPxProfessor refers to this cargo code, N when none does.
            glbSQL = "SELECT * FROM SisprevCargosGPxProfessor WHERE cdCargoGP = " & tabCargo!cdCargo.Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Reltabcargo) Then GoTo TrataErro
            If Not Reltabcargo.EOF Then
                glfRegistro = glfRegistro & "S" & ";"
            Else
                glfRegistro = glfRegistro & "N" & ";"
            End If
            SubTiraEnter()

            FilePrintLine6(glfNroArquivo, glfRegistro)
            glfTotalReg += 1
            pnlAviso.Caption = "Aguarde...Gerando Cargo " & Format6(glfTotalReg, "00000", 0, 0)

            tabCargo.MoveNext()
        Loop
        tabCargo.Close()
        ' Reltabcargo is reopened on every row, so only the last lookup is closed here. The
        ' Nothing test covers an empty cargo table, where no lookup ever ran.
        If Not Reltabcargo Is Nothing Then Reltabcargo.Close()
        FileClose6(glfNroArquivo)

        glfTotalReg = 0
        FunGeraCargo = True
        Exit Function

TrataErro:

    End Function

    Private Function FunGeraFontePagadora() As Short
        Dim tabLotacao As DAORecordset, tabEmpresa As DAORecordset
        Dim wNivelUORG As Short, wCdOrganograma As Short
        Dim wOrgao As Short
        Dim wMaskOrganograma As String = ""

        pnlAviso.Caption = "Aguarde... Gerando Fonte Pagadora "
        FunGeraFontePagadora = 0
        glfNroArquivo = FunAbreArquivo("FONTE_PAGADORA")
        If glfNroArquivo = -1 Then Exit Function
        'Caso o organograma não esteja caso defina os níveis corretamente o relatório não ira funcionar!
        glbSQL = "SELECT * FROM SisprevParametros"
        ' The organogram level comes from the first SisprevParametros row. With no row, or a level
        ' of 0, no unit lines are written, yet the file is closed and the function still reports
        ' success unless cancelled.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = True Then
            If glbSnapShot.EOF = False Then wNivelUORG = glbSnapShot!nrNivelOrganograma.Value
            glbSnapShot.Close()

            If wNivelUORG <> 0 Then
                'Qual Organograma.
                glbSQL = "SELECT CdOrganograma FROM EMPRESA"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then GoTo TrataErro
                ' Only the first company's organogram is used, and its mask formats every unit
                ' code below.
                If glbSnapShot.EOF = False Then wCdOrganograma = glbSnapShot!cdOrganograma.Value
                glbSnapShot.Close()
                wMaskOrganograma = RetornaMascaraOrganograma(wCdOrganograma)

                glbSQL = "SELECT * FROM Empresa"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, tabEmpresa) Then Exit Function
                ' The first company's code becomes the third field of every line, whichever
                ' company a unit belongs to.
                If Not tabEmpresa.EOF Then wOrgao = tabEmpresa!cdEmpresa.Value
                ' Selects only the units of that organogram at the configured level, ordered by
                ' code.
                glbSQL = "SELECT * FROM Lotacao WHERE CdOrganograma = " & CStr(wCdOrganograma)
                glbSQL = glbSQL & " AND NrNivel = " & CStr(wNivelUORG)
                glbSQL = glbSQL & " ORDER BY CdLotacao "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, tabLotacao) Then GoTo TrataErro
                tabLotacao.MoveFirst()

                ' Each line is "masked unit code;NAME;company code;".
                Do While Not tabLotacao.EOF
                    If glfCancela Then Exit Do
                    DoEvents6()

                    'removido filtro por empresa a pedido do Status 2372
                    glfRegistro = supEditaMascara(tabLotacao!cdLotacao.Value, wMaskOrganograma) & ";" & UCase(FunTiraAcentuacao(tabLotacao!nmLotacao.Value)) & ";" & wOrgao & ";" 'Status 2372

                    SubTiraEnter()

                    FilePrintLine6(glfNroArquivo, glfRegistro)
                    glfTotalReg += 1
                    pnlAviso.Caption = "Aguarde... Gerando Fonte Pagadora " & Format6(glfTotalReg, "00000", 0, 0)

                    tabLotacao.MoveNext()

                Loop
                tabLotacao.Close()
                tabEmpresa.Close()
            End If

            FileClose6(glfNroArquivo)

            glfTotalReg = 0
            If Not glfCancela Then
                FunGeraFontePagadora = True
            End If
        End If
        Exit Function
TrataErro:

    End Function

    ''' <summary>
    ''' Returns the organogram's dsMascara, or an empty string when no row matches. If the query
    ''' itself fails, nothing is assigned and the result is Nothing.
    ''' </summary>
    Private Function RetornaMascaraOrganograma(ByVal POrganograma) As String
        'retorna a mascara do organograma
        glbSQL = "SELECT dsMascara FROM organograma WHERE cdOrganograma = " & POrganograma
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                RetornaMascaraOrganograma = glbSnapShot!dsMascara.Value
            Else
                RetornaMascaraOrganograma = ""
            End If
        End If
    End Function

End Class
