' Rebuilds the company's staffing structure from fixed-width ".fpg" text files in the directory
' selected in dirArquivo, and builds an accent-free copy of the municipality table in memory.
' ConverteLotacao clears the organogram, level and staffing tables and calls ImportaLotacao. It
' then reads a break digit from param2.fpg, transport-voucher percentages from Lotacao2.fpg and
' level descriptions from nivel2.fpg, and ends by calling GeraOrganograma01. Every statement goes
' through supCreateRecordset with glbSQL as the shared buffer, and any failed statement ends the
' routine at once. ConverteMunicipio fills ArrayMunicipioWork under the LocConverteuMunic flag,
' and both routines show progress in txtSequencia and yield with DoEvents6.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Status label; ConverteMunicipio shows its phase in the Caption and blanks it when done.
    ''' </summary>
    Public WithEvents lblMsg As SUControls.ISULabel

    Private Sub ConverteLotacao()

        ' Break digit from column 413 of the first line of param2.fpg; it stays 0 when that file
        ' is empty, and then no Lotacao2 line qualifies for the voucher import.
        Dim locQuebra As Short
        ' Set to -1 (True) when the first existing InstalacaoValeTransporte row has a zero
        ' percentage; while it is -1 the table is not wiped, and because locEnter then never drops
        ' to 0, no percentages are inserted.
        Dim locEvitarDuplicidade As Short

        ' The selected list entry is the source directory, and every file path below is built from
        ' it.
        glbParametro = dirArquivo.List(dirArquivo.ListIndex)

        ' These clears and resets run before ImportaLotacao and before any transaction opened
        ' here, so they stay applied even if a later step exits early.
        glbSQL = "Delete * from Organograma"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDenyWrite, glbPlataforma) Then
            Exit Sub
        End If

        glbSQL = "Delete * from Nivel"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDenyWrite, glbPlataforma) Then
            Exit Sub
        End If

        glbSQL = "Delete * from Lotacao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDenyWrite, glbPlataforma) Then
            Exit Sub
        End If

        glbSQL = "Update TIPOINTEGRACAO set cdOrganogramaContabil = 0, nrNivelIntegracao = 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDenyWrite, glbPlataforma) Then
            Exit Sub
        End If

        glbSQL = "Update ICTIPO set cdOrganogramaContabil = 0, nrNivelIntegracao = 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDenyWrite, glbPlataforma) Then
            Exit Sub
        End If

        glbSQL = "Delete * from INDICADORFUNCIONALINSTALACAO where nrNivelOrganograma > 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDenyWrite, glbPlataforma) Then
            Exit Sub
        End If

        ' When ImportaLotacao returns False none of the .fpg files below are read.
        If Not ImportaLotacao(glbParametro) Then
            Exit Sub
        End If

        Dim locEnter As Short
        VB6Methods.DoEvents6()

        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\param2.fpg"

        VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If FileLen(locArquivotxt) > 0 Then
            locLinha = VB6FileMethods.FileLineInput6(1)
            ' Only column 413 of the first line is read; for example a "3" there gives locQuebra =
            ' 3, so only Lotacao2 lines with 3 in column 102 are considered.
            locQuebra = CShort(VB6Methods.Format6(Mid(locLinha, 413, 1), "0", 0, 0))
        End If

        VB6FileMethods.FileClose6(1)

        ' Not on a Short is bitwise, so -1 and 0 act as True and False; starting at -1 makes Not
        ' locEnter equal 0, and nothing is inserted until a qualifying line sets it to 0.
        locEnter = -1

        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\Lotacao2.fpg"

        ' Dir6 returns an empty string for a missing file; the user is warned and nothing past
        ' this point runs.
        If VB6Methods.Dir6(locArquivotxt, FileAttribute.Normal) = "" Then
            Call supSMsgBox("Arquivo para conversão da lotação não encontrado neste diretório.", 16)
            VB6FileMethods.FileClose6(1)
            Exit Sub
        End If

        VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If FileLen(locArquivotxt) > 0 Then

            ' All voucher changes from Lotacao2.fpg share this transaction, which is committed
            ' after the whole file is read.
            supBeginTrans()

            LocX = 0

            glbSQL = "Select * from InstalacaoValeTransporte"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supAllowUpdate, glbPlataforma) Then
                Exit Sub
            End If

            ' Only the first row is inspected; an empty table leaves locEvitarDuplicidade at 0.
            With glbSnapShot
                If Not .EOF Then
                    If !PcValeTransporte.Value = 0 Then
                        locEvitarDuplicidade = -1
                    End If
                End If
            End With
            glbSnapShot.Close()

            ' Each line is a fixed-width record: a 50-character staffing code from column 2, a
            ' break digit at column 102 and a percentage in thousandths in columns 103-107.
            Do While Not VB6FileMethods.EOF6(1)


                locLinha = VB6FileMethods.FileLineInput6(1)

                LocX = LocX + 1

                VB6Methods.DoEvents6()

                txtSequencia.Text = VB6Methods.Format6(LocX, "######", 0, 0)


                ' A line counts only when the break digit is set and equals column 102; all other
                ' lines are skipped entirely.
                If locQuebra > 0 And locQuebra = CDbl(Val(Mid(locLinha, 102, 1))) Then
                    ' The five digits are read as thousandths, so "12500" gives 12.5; a zero
                    ' percentage does not trigger the wipe, but it can still be inserted below
                    ' once locEnter is 0.
                    If Val(VB6Methods.Format6(Mid(locLinha, 103, 5), "00000", 0, 0)) / 1000 > 0 Then

                        ' Clearing the table and recording the break here is what sets locEnter to
                        ' 0, so the insert below runs from this line on.
                        If Not locEvitarDuplicidade Then
                            locEnter = 0

                            'apaga qualquer percentual de todas as lotacoes.
                            glbSQL = "DELETE FROM InstalacaoValeTransporte "
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDenyWrite, glbPlataforma) Then
                                Exit Sub
                            End If

                            'grava o campo de quebra do vt.
                            glbSQL = "UPDATE InstalacaoGeral SET InQuebraValeTransporte = " & locQuebra
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDenyWrite, glbPlataforma) Then
                                Exit Sub
                            End If
                        End If
                    End If

                    'grava o percentual da lotacao.
                    If Not locEnter Then
                        ' Reassigns the break digit from the current line; the line already
                        ' matched, so the value is unchanged.
                        locQuebra = Val(Mid(locLinha, 102, 1))
                        glbSQL = "INSERT INTO InstalacaoValeTransporte ("
                        glbSQL = glbSQL + "CdLotacao, "
                        glbSQL = glbSQL + "PcValeTransporte) "
                        glbSQL = glbSQL + "VALUES ("
                        glbSQL = glbSQL & """" & supDuplicaAspas(Trim(Mid(locLinha, 2, 50))) & """"
                        ' The staffing code is trimmed and wrapped in double quotes after passing
                        ' through supDuplicaAspas, and the percentage is turned into SQL text by
                        ' supConverteNumeroFormatoAmericano.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 103, 5), "00000", 0, 0)) / 1000)
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDenyWrite, glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                End If

            Loop

            supCommitTrans()

            VB6FileMethods.FileClose6(1)

            locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\nivel2.fpg"

            VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            ' The level updates, the Local clear and GeraOrganograma01 all share this second
            ' transaction, committed after GeraOrganograma01 returns.
            supBeginTrans()

            If FileLen(locArquivotxt) > 0 Then

                Do While Not VB6FileMethods.EOF6(1)

                    locLinha = VB6FileMethods.FileLineInput6(1)

                    glbSQL = "Update Nivel set dsNivel ="
                    glbSQL = glbSQL & """" & supDuplicaAspas(Converte_TextoC(Mid(locLinha, 5, 50))) & """"
                    glbSQL = glbSQL & " where cdOrganograma = 99"
                    ' Columns 2-4 hold the level number and columns 5-54 its description, so a
                    ' line starting " 012" updates cdNivel 12 of organogram 99.
                    glbSQL = glbSQL & "   and cdNivel =" & CInt(Val(Mid(locLinha, 2, 3)))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDenyWrite, glbPlataforma) Then
                        Exit Sub
                    End If

                Loop

                VB6FileMethods.FileClose6(1)

            End If

            VB6FileMethods.FileClose6(1)

            glbSQL = "Delete * from Local"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDenyWrite, glbPlataforma) Then
                Exit Sub
            End If

            ' GeraOrganograma01 runs inside the open transaction, after Local has been emptied.
            Call GeraOrganograma01()

            supCommitTrans()

        Else

            VB6FileMethods.FileClose6(1)

        End If

        ' Reached whether or not Lotacao2.fpg had content, but not after any early exit.
        Call MostraMensagemTempoExecucao()

    End Sub

    Private Sub ConverteMunicipio()

        Dim locIndice As Short
        Dim locRecordset As DAORecordset = Nothing

        ' The flag makes later calls return immediately and keep the array from the first run.
        If LocConverteuMunic = False Then

            glbSQL = "Select Municipio.*, UnidadeFederacao.sgUf, nmPais from Municipio, UnidadeFederacao, Pais "
            glbSQL = glbSQL & " where UnidadeFederacao.cdPais = Municipio.cdPais "
            glbSQL = glbSQL & " and UnidadeFederacao.cdUf = Municipio.cdUF "
            glbSQL = glbSQL & " and Pais.cdPais = Municipio.cdPais "
            glbSQL = glbSQL & " order by Municipio.cdPais, Municipio.cdUF, Municipio.cdMunicipio"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supAllowUpdate, glbPlataforma, locRecordset) Then
                Exit Sub
            End If

            VB6ArrayMethods.Redim6(ArrayMunicipioWork, 0, 0)

            With locRecordset

                If Not .EOF Then

                    ' MoveLast then MoveFirst makes DAO's RecordCount cover every row before the
                    ' array is sized.
                    .MoveLast(0)
                    .MoveFirst()

                    ' Slot 0 stays unused and rows fill 1 to RecordCount; an empty result leaves
                    ' only slot 0, and the loop below is skipped.
                    VB6ArrayMethods.Redim6(ArrayMunicipioWork, 0, .RecordCount)

                End If

                LocX = 0

                VB6Methods.DoEvents6()

                lblMsg.Caption = "Convertendo Município"
                Dim locNomeWork As Object
                Dim locNome2 As Object

                For locIndice = 1 To .RecordCount

                    LocX = LocX + 1

                    VB6Methods.DoEvents6()

                    txtSequencia.Text = VB6Methods.Format6(LocX, "######", 0, 0)

                    locNomeWork = locRecordset!nmMunicipio.Value
                    locNome2 = ""

                    ' Builds an ASCII-only copy of the name one character at a time, so for
                    ' example "São João" becomes "Sao Joao".
                    For locContador = 1 To VB6Methods.Len6(locRecordset!nmMunicipio.Value)

                        locNomeWork = Mid(locRecordset!nmMunicipio.Value, locContador, 1)

                        Select Case locNomeWork
                            Case "á", "à", "â", "ä", "ã"
                                locNomeWork = "a"
                            Case "Á", "À", "Â", "Ä", "Ã"
                                locNomeWork = "A"
                            Case "é", "è", "ê", "ë"
                                locNomeWork = "e"
                            Case "É", "È", "Ê", "Ë"
                                locNomeWork = "E"
                            Case "í", "ì", "î", "ï"
                                locNomeWork = "i"
                            Case "Í", "Ì", "Î", "Ï"
                                locNomeWork = "I"
                            Case "ó", "ò", "ô", "ö", "õ"
                                locNomeWork = "o"
                            Case "Ó", "Ò", "Ô", "Ö", "Õ"
                                locNomeWork = "O"
                            Case "ú", "ù", "û", "ü"
                                locNomeWork = "u"
                            Case "Ú", "Ù", "Û", "Ü"
                                locNomeWork = "U"
                            Case "ý", "ÿ"
                                locNomeWork = "y"
                            Case "Ý"
                                locNomeWork = "Y"
                            Case "ç"
                                locNomeWork = "c"
                            Case "Ç"
                                locNomeWork = "C"
                            Case "ñ"
                                locNomeWork = "n"
                            Case "Ñ"
                                locNomeWork = "N"
                            Case "º"
                                locNomeWork = "o"
                            Case "ª"
                                locNomeWork = "a"

                            Case Else

                                ' Any other character outside printable ASCII 32-126 becomes a
                                ' space; Trim removes such spaces only at the ends.
                                If Asc(locNomeWork) > 31 And Asc(locNomeWork) < 127 Then
                                Else
                                    locNomeWork = " "
                                End If

                        End Select

                        locNome2 = locNome2 & locNomeWork

                    Next

                    ' Slot locIndice receives row locIndice of the query, so the array keeps the
                    ' country, state, municipality order.
                    ArrayMunicipioWork(locIndice).campo1.Value = Trim(locNome2)
                    ArrayMunicipioWork(locIndice).campo2.Value = locRecordset!sgUF.Value
                    ArrayMunicipioWork(locIndice).campo3 = locRecordset!cdPais.Value
                    ArrayMunicipioWork(locIndice).campo4 = locRecordset!cdUF.Value
                    ArrayMunicipioWork(locIndice).campo5 = locRecordset!cdMunicipio.Value
                    ArrayMunicipioWork(locIndice).campo6 = locRecordset!nmPais.Value

                    locRecordset.MoveNext()

                Next

            End With

            ' Set only after every row is copied; if the query fails, the routine exits early and
            ' leaves the flag False, so the next call tries again.
            LocConverteuMunic = True

            VB6Methods.DoEvents6()

            lblMsg.Caption = ""

            locRecordset.Close()

        End If

    End Sub

End Class
