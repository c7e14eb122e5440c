' Holds two checks over the Verba tables. VerbaDestinoVinculo looks up the destination verba that
' a vínculo maps from origin 2200, with the generic vínculo 0 mappings as a fallback. VERBAEMLOOP
' walks every verba's formula and loads each verba that the formula references. It compares their
' SqCalculo values and writes each reference to a verba with a higher sequence to LOOP.txt in the
' application folder; in update mode it stops at the first such reference instead. Both methods
' build their queries in the shared glbSQL and run them through supCreateRecordset against the
' company database globals. VerbaDestinoVinculo reads its row from glbSnapShot after calling
' supCreateRecordset without a recordset argument.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports GP.Comum.modComum

Partial Module modGPATU

    ''' <summary>
    ''' Returns the cdVerbaDestino of the first row found, or 0 when no row matches or the query
    ''' fails, because the Short result is never assigned on those paths.
    ''' </summary>
    Public Function VerbaDestinoVinculo(ByVal PVinculo As Object) As Short
        'Tipo Verificação = Por Grade de Categoria e Profissional
        '**Verifica diferença pela associação dos vinculos com as verbas**
        glbSQL = "SELECT * FROM VinculoEmpregaticioVerba"
        ' AND binds tighter than OR, so the WHERE selects rows for this vínculo with origin 2200,
        ' or vínculo 0 rows whose destination is also a destination of some vínculo 0 row with
        ' origin 2200.
        glbSQL = glbSQL + " WHERE cdVinculoEmpregaticio=" & PVinculo

        'Verbas decimo terceiro
        glbSQL = glbSQL + " and cdVerbaOrigem = 2200"

        'De - Para genérico
        glbSQL = glbSQL + " or (cdVinculoEmpregaticio = 0"
        glbSQL = glbSQL + " and cdVerbaDestino in"
        glbSQL = glbSQL + " (SELECT cdVerbaDestino FROM VinculoEmpregaticioVerba"
        glbSQL = glbSQL + " WHERE cdVinculoEmpregaticio= 0"
        glbSQL = glbSQL + " and cdVerbaOrigem = 2200))"
        ' Descending order puts rows of a positive vínculo code ahead of the vínculo 0 rows, so
        ' the specific mapping wins; e.g. vínculo 5 with rows for both 5 and 0 returns the
        ' destination from vínculo 5.
        glbSQL = glbSQL & " order by cdVinculoEmpregaticio desc"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.msRsTypeForwardOnly, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            VerbaDestinoVinculo = glbSnapShot("cdverbaDestino").Value
        End If

        ' Reached only after a successful open; the failure path exits without touching
        ' glbSnapShot.
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' In report mode (PAtualizacao false), the whole scan is logged to LOOP.txt and the result is
    ''' True (-1) once it finishes. In update mode it returns 0 at the first out-of-order reference
    ''' and True otherwise. Any failed query returns 0.
    ''' </summary>
    Public Function VERBAEMLOOP(ByVal PAtualizacao As Object) As Short
        Dim rsFormula As VBLibrary.DAORecordset
        Dim rsComposicao As VBLibrary.DAORecordset
        Dim rsVerba As VBLibrary.DAORecordset
        Dim rsVerbaConteudo As VBLibrary.DAORecordset
        Dim xLoop As Short
        Dim Pfor1 As Short
        ' Report mode first deletes the Formula and BaseFormula rows with cdFormula 0; a failed
        ' statement aborts with 0 before the file is opened.
        If Not PAtualizacao Then
            glbSQL = "Delete From Formula "
            glbSQL = glbSQL & " Where cdFormula = 0"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.msRsTypeDynaset, glbPlataforma) Then
                Exit Function
            End If

            glbSQL = "Delete From BaseFormula "
            glbSQL = glbSQL & " Where cdFormula = 0"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.msRsTypeDynaset, glbPlataforma) Then
                Exit Function
            End If
        End If
        VERBAEMLOOP = 0

        ' Opens LOOP.txt for output on file number 1 in both modes, so any earlier report is
        ' replaced; every FilePrintLine6 and FileClose6 below uses that number.
        VB6FileMethods.FileOpen6(1, VB6Methods.App6.Path & "\LOOP.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        ' Refresh repaints the status panel at once so the message is visible during the scan.
        ConverteForms.frmPrincipal.pnlAviso.Caption = "Aguarde... Verificando Sequência das Verbas"
        ConverteForms.frmPrincipal.pnlAviso.Refresh()
        'Loop de verbas da tabela
        glbSQL = "Select * from verba"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.msRsTypeForwardOnly, glbPlataforma, rsVerba) Then
            Exit Function
        End If

        While Not rsVerba.EOF
            'Loop das fórmulas das verbas
            glbSQL = "SELECT cdConteudo FROM BaseFormula"
            glbSQL = glbSQL & " WHERE (BaseFormula.tpLancamento = 'VM'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'VB'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'VI'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'QI'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'QM'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'VL'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'ZP'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'ZN'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'HI'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'HM'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'CP'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'CN')"
            glbSQL = glbSQL & " and inMesReferencia = 0"
            glbSQL = glbSQL & " and BaseFormula.cdFormula = " & rsVerba("CdFormula").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.msRsTypeForwardOnly, glbPlataforma, rsComposicao) Then
                Exit Function
            End If
            Pfor1 = True
            While Not rsComposicao.EOF
                glbSQL = "Select * from verba where cdVerba = " & rsComposicao("cdConteudo").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.msRsTypeForwardOnly, glbPlataforma, rsVerbaConteudo) Then
                    Exit Function
                End If
                'Se a verba da fórmula tem sequencia menor do que esta verba,
                ' mostra msg de erro
                If Not rsVerbaConteudo.EOF Then
                    ' A reference is out of order when the referenced verba has a higher SqCalculo
                    ' than the verba whose formula uses it. For example, a verba of seq 5 using a
                    ' verba of seq 10 is reported (5 < 10), while equal sequences pass. A
                    ' cdConteudo with no Verba row is skipped.
                    If rsVerba("SqCalculo").Value < rsVerbaConteudo("SqCalculo").Value Then
                        If Not PAtualizacao Then
                            ' xLoop records that at least one entry was written, which decides
                            ' whether the closing message is shown.
                            xLoop = True
                            If Pfor1 Then
                                ' When the Formula row exists, writes a block with the verba's
                                ' code, sequence, formula number and dsComposicaoFormula text; the
                                ' referenced verba's line follows it.
                                glbSQL = "Select * from Formula where cdFormula = " & rsVerba("CdFormula").Value
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.msRsTypeForwardOnly, glbPlataforma, rsFormula) Then
                                    Exit Function
                                End If
                                If Not rsFormula.EOF Then
                                    VB6FileMethods.FilePrintLine6(1, " ")
                                    VB6FileMethods.FilePrintLine6(1, "--------------------------------------------------------------")
                                    VB6FileMethods.FilePrintLine6(1, "Verba: " & rsVerba("cdVerba").Value & " Seq: " & rsVerba("SqCalculo").Value & " Fórmula: " & rsVerba("CdFormula").Value)
                                    VB6FileMethods.FilePrintLine6(1, " ")
                                    VB6FileMethods.FilePrintLine6(1, "       " & rsFormula("dsComposicaoFormula").Value)
                                    VB6FileMethods.FilePrintLine6(1, " ")
                                End If
                                rsFormula.Close()
                            End If
                            VB6FileMethods.FilePrintLine6(1, "Verba: " & rsVerbaConteudo("cdVerba").Value & " Seq: " & rsVerbaConteudo("SqCalculo").Value)
                        Else
                            ' Update mode stops at the first violation; VERBAEMLOOP still holds
                            ' the 0 assigned above.
                            VB6FileMethods.FileClose6(1)
                            Exit Function
                        End If
                    End If
                End If
                rsVerbaConteudo.Close()
                rsComposicao.MoveNext()
            End While
            rsComposicao.Close()
            rsVerba.MoveNext()
        End While
        VB6FileMethods.FileClose6(1)
        rsVerba.Close()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        If Not PAtualizacao Then
            If xLoop Then
                VB6Methods.MsgBox6("Término da verificação, verifique o arquivo LOOP.txt", MsgBoxStyle.OkOnly, Nothing)
                ' Stores the report's path in the shared glbNomeArquivoDisco.
                glbNomeArquivoDisco = VB6Methods.App6.Path & "\LOOP.txt"
            End If
            VERBAEMLOOP = True
        Else
            If xLoop Then
                VERBAEMLOOP = False
            Else
                VERBAEMLOOP = True
            End If
        End If

    End Function

End Module
