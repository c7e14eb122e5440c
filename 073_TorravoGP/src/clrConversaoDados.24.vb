' Imports branch records from a fixed-width text file into the Filial and EnderecoFilial tables.
' ConverteFilial reads Filial2.fpg from the selected directory one line at a time and checks its
' numeric and flag fields. Rejected lines and unknown municipalities go to the ErrFilia.Rel
' report. For each accepted line it resolves the municipality from ArrayMunicipioWork, finds or
' creates the matching Bairro row, then inserts the branch and its address. The deletes and all
' inserts share one transaction that is committed after the loop, and SQL passes through glbSQL
' and results through glbSnapShot.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
	Inherits SULibrary.SUControlador

	Private Sub ConverteFilial()

        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\Filial2.fpg"
		' An empty result from Dir6 means the file is absent, so the routine stops before any file
		' is opened or any row is deleted.
		If Dir6(locArquivotxt, FileAttribute.Normal) = "" Then
			supSMsgBox("Arquivo para conversão da Filial " & locArquivotxt & " não encontrado neste diretório.", vbCritical)
			Exit Sub
		End If

		' File number 1 is the input and number 2 the error report, and both are referenced by
		' these numbers below.
		FileOpen6(1, CStr(locArquivotxt), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		FileOpen6(2, LocPathDataBase & "ErrFilia.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

		' For an empty input the deletes and the transaction are skipped, so existing rows stay
		' and the report stays empty.
		If FileLen(locArquivotxt) > 0 Then
            supBeginTrans()
            ' Existing branches and addresses are cleared first, so the duplicate check below only
            ' catches codes repeated within this same file.
            glbSQL = "DELETE FROM Filial "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub

            glbSQL = "DELETE FROM EnderecoFilial "
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub


			Do While Not EOF6(1)
				locLinha = FileLineInput6(1)
				' LocX counts every line read, including rejected ones, and is appended to each
				' error message to locate the line.
				LocX = LocX + 1
				' Yielding lets the form repaint txtSequencia while the loop runs.
				DoEvents6()
				txtSequencia.Text = Format6(LocX, "######", 0, 0)

                ' Positions are 1-based Mid offsets, so the CNPJ occupies characters 54 to 67.
                If Not IsNumeric6(Mid(locLinha, 54, 14)) Then
                    FilePrintLine6(2, "Campo não Numérico (CNPJ) Pos. 54 com 14 pos." & LocX)
                    GoTo proximaLinha
                End If

                If Not IsNumeric6(Mid(locLinha, 152, 8)) Then
                    FilePrintLine6(2, "Campo não Numérico (CEP) Pos. 152 com 8 pos." & LocX)
                    GoTo proximaLinha
                End If

                If Not IsNumeric6(Mid(locLinha, 160, 11)) Then
                    FilePrintLine6(2, "Campo não Numérico (Fone) Pos. 160 com 11 pos." & LocX)
                    GoTo proximaLinha
                End If

                If Not IsNumeric6(Mid(locLinha, 171, 13)) Then
                    FilePrintLine6(2, "Campo não Numérico (Nro Conta FGTS) Pos. 171 com 13 pos." & LocX)
                    GoTo proximaLinha
                End If

                If Not IsNumeric6(Mid(locLinha, 184, 12)) Then
                    FilePrintLine6(2, "Campo não Numérico (Nro Conta Corrente) Pos. 184 com 12 pos." & LocX)
                    GoTo proximaLinha
                End If

                ' Only a blank, an uppercase S or an uppercase N passes, and a lowercase s is
                ' rejected.
                If Not (Trim(Mid(locLinha, 196, 1)) = "" Or Mid(locLinha, 196, 1) = "S" Or Mid(locLinha, 196, 1) = "N") Then
                    FilePrintLine6(2, "Campo Inválido (Indicador Atividade Rural) Pos. 196 com 1 pos." & LocX)
                    GoTo proximaLinha
                End If

                ' A branch code already inserted by an earlier line is skipped without writing
                ' anything to the report.
                glbSQL = "select * from Filial"
                glbSQL = glbSQL & " where cdFilial =" & Val(Mid(locLinha, 1, 3))
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ReadOnly, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF = False Then
                    glbSnapShot.Close()
                    GoTo proximaLinha
                Else
                    glbSnapShot.Close()
                End If

                glbSQL = "INSERT INTO Filial "
                glbSQL = glbSQL & "(CdFilial, "
                glbSQL = glbSQL & "NmFilial, "
                glbSQL = glbSQL & "NaFilial, "
                glbSQL = glbSQL & "NrInscricao, "
                glbSQL = glbSQL & "DsComplemento, "
                glbSQL = glbSQL & "cdMunicipio, "
                glbSQL = glbSQL & "cdPais, "
                glbSQL = glbSQL & "cdUF, "
                glbSQL = glbSQL & "NrEndereco, "
                glbSQL = glbSQL & "NrFone, "
                glbSQL = glbSQL & "NrContaFGTS, "
                glbSQL = glbSQL & "NrInscricaoEstadual, "
                glbSQL = glbSQL & "InAtividadeRural, "
                glbSQL = glbSQL & "Email, "
                glbSQL = glbSQL & "NrFoneFax, "
                glbSQL = glbSQL & "CdLogradouro, "
                glbSQL = glbSQL & "NrSegmento, "
                glbSQL = glbSQL & "NrBancoContaCorrente, "
                glbSQL = glbSQL & "NrAgenciaContaCorrente, "
                glbSQL = glbSQL & "NrContaCorrente, "
                glbSQL = glbSQL & "NrBancoContaFGTS, "
                glbSQL = glbSQL & "NrAgenciaContaFGTS, "
                glbSQL = glbSQL & "NrFichaRegistro, "
                glbSQL = glbSQL & "InCentralizaRecFGTS, "
                glbSQL = glbSQL & "cdIndicadorMedia, "
                glbSQL = glbSQL & "nrCaixaPostal, "
                glbSQL = glbSQL & "cdIndicadorSalario, "
                glbSQL = glbSQL & "nrMesDataBaseReajuste) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & Val(Mid(locLinha, 1, 3)) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(Trim(Mid(locLinha, 4, 45))) & """, "
                glbSQL = glbSQL & """" & supDuplicaAspas(Trim(Mid(locLinha, 4, 27))) & """, "
                ' Characters 9 to 14 of the 14-digit CNPJ are kept, so 12345678000195 gives
                ' 000195, written unquoted and stored as the number 195.
                glbSQL = glbSQL & Mid(Format6(Mid(locLinha, 54, 14), "00000000000000", 0, 0), 9, 6) & ", "
                glbSQL = glbSQL & "' ', "

                locMunicipio = False
                ' Linear search that matches the trimmed municipality name (135 to 149) and UF
                ' (150 to 151) case-insensitively, and the first match wins. It appends campo5,
                ' campo3 and campo4 in the order of the cdMunicipio, cdPais and cdUF columns.
                For locContador = 1 To UBound6(ArrayMunicipioWork, 1)
                    If LCase(Trim(ArrayMunicipioWork(locContador).campo1.Value)) = LCase(Trim(Mid(locLinha, 135, 15))) And LCase(Trim(ArrayMunicipioWork(locContador).campo2.Value)) = LCase(Trim(Mid(locLinha, 150, 2))) Then
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(ArrayMunicipioWork(locContador).campo5) & ", "
                        glbSQL = glbSQL & ArrayMunicipioWork(locContador).campo3 & ", "
                        glbSQL = glbSQL & ArrayMunicipioWork(locContador).campo4 & ", "
                        locMunicipio = True
                        Exit For
                    End If
                Next

                ' locBairro stays 0 when no municipality matches, so the address row then gets
                ' cdBairro 0.
                Dim locBairro As Short = 0
                If locMunicipio = False Then
                    FilePrintLine6(2, "Município não encontrado Filial = " & Val(Mid(locLinha, 1, 3)) & Mid(locLinha, 135, 15) & " UF = " & Mid(locLinha, 150, 2))
                    ' Three zeros fill cdMunicipio, cdPais and cdUF so the value count still
                    ' matches the column list.
                    glbSQL = glbSQL & "0 , "
                    glbSQL = glbSQL & "0 , "
                    glbSQL = glbSQL & "0 , "
                Else

                    ' locContador still indexes the matched entry because the loop was left with
                    ' Exit For. The 20-character name is used untrimmed here and in the insert, so
                    ' later lookups of the same padded text find the new row.
                    locSQL = "Select * from Bairro "
                    locSQL += " where nmBairro ='" & Replace(Mid(locLinha, 115, 20), "'", "''") & "'"
                    locSQL += " and cdPais =" & ArrayMunicipioWork(locContador).campo3
                    locSQL += " and cdUf =" & ArrayMunicipioWork(locContador).campo4
                    locSQL += " and cdMunicipio = " & ArrayMunicipioWork(locContador).campo5
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ReadOnly, glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF And locMunicipio Then
                        locSQL = "INSERT INTO Bairro ("
                        locSQL += "cdPais, "
                        locSQL += "cdUf, "
                        locSQL += "cdMunicipio, "
                        locSQL += "cdBairro, "
                        locSQL += "NmBairro) "
                        locSQL += "VALUES ("
                        locSQL += ArrayMunicipioWork(locContador).campo3
                        locSQL += ", " & ArrayMunicipioWork(locContador).campo4
                        locSQL += ", " & ArrayMunicipioWork(locContador).campo5
                        ' The new neighbourhood code comes from CodigoBairro and is reused for the
                        ' address row below.
                        locBairro = CodigoBairro()
                        locSQL += ", " & locBairro
                        locSQL += ", """ & supDuplicaAspas(Mid(locLinha, 115, 20)) & """"
                        locSQL += ")"
                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub
                    Else
                        locBairro = glbSnapShot!cdBairro.Value
                        glbSnapShot.Close()
                    End If

                End If
                ' NrEndereco is written as the constant 0.
                glbSQL = glbSQL & 0 & ", "

                ' The phone is stored as text made of the 4-character prefix (160 to 163) followed
                ' by the 7-character number (164 to 170).
                glbSQL = glbSQL & """" & supDuplicaAspas(Mid(locLinha, 160, 4) & Mid(locLinha, 164, 7)) & """, "
                ' The FGTS account and, below, the current account are inserted unquoted, relying
                ' on the numeric checks earlier in the loop.
                glbSQL = glbSQL & Mid(locLinha, 171, 13) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(Mid(locLinha, 68, 17)) & """, "
                glbSQL = glbSQL & """" & supDuplicaAspas(TrataNulo(Mid(locLinha, 196, 1), "S")) & """, "
                ' The remaining values are blanks and zeros, except NrContaCorrente from positions
                ' 184 to 195. Their order must match the column list exactly, ending with
                ' nrMesDataBaseReajuste.
                glbSQL = glbSQL & "' ', "
                glbSQL = glbSQL & "' ', "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & Mid(locLinha, 184, 12) & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & "' ', "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub

                glbSQL = "INSERT INTO EnderecoFilial ("
                glbSQL += "CdFilial, "
                glbSQL += "DsEndereco, "
                glbSQL += "cdBairro, "
                glbSQL += "CdCep) "
                glbSQL += "VALUES ("

                glbSQL += Format6(Mid(locLinha, 1, 3), "000", 0, 0)
                ' The street address is taken from positions 85 to 114.
                glbSQL = glbSQL & ", """ & supDuplicaAspas(Converte_TextoC(Format6(Mid(locLinha, 85, 30), "abc", 0, 0))) & """"
                glbSQL = glbSQL & ", " & locBairro
                ' The CEP is the 5-digit part followed by the 3-digit suffix, so 01310 and 100
                ' yield 01310100.
                glbSQL = glbSQL & ", " & Format6(Mid(locLinha, 152, 5), "00000", 0, 0) & Format6(Mid(locLinha, 157, 3), "000", 0, 0)
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub

' Every rejected or skipped line jumps here and continues with the next line.
proximaLinha:
            Loop
            ' The deletes and all inserts become permanent together only here.
            supCommitTrans()
        End If

		FileClose6(1)
		FileClose6(2)

		MostraMensagemTempoExecucao()

		' A non-empty report means at least one line was rejected or named an unknown
		' municipality, so the user is warned and shown the report.
		If FileLen(LocPathDataBase & "ErrFilia.Rel") > 0 Then
			supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrFilia.Rel.", vbCritical)
			supVisualizacaoRelatorio(True, "ErrFilia.Rel")
		End If

	End Sub

End Class
