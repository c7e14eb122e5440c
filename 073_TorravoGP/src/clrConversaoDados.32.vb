' Imports internship records for employees from a fixed-width text file into the
' FuncionarioEstagio table through clsFuncionarioEstagioBLL, and writes every rejected or warned
' line to an error report. The method reads the input file twice. The first pass collects each
' distinct municipality/UF pair found at two address positions into ArrayMunicipio, then copies
' their codes from ArrayMunicipioWork. The second pass checks each line field by field, resolves
' or creates the education institution and the integration agent as external entities, looks up
' the supervisor, and saves the record. File numbers 1 (input) and 2 (report) and the module-level
' glbParametro, glbSQL, LocContador and locMunicipio are shared between the two passes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Collections.Generic
Imports SULibrary.UtilText
Imports System
Imports System.Object
Imports TDAO = VBLibrary.VB6.TDAO
Imports VBLibrary.VB6
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports GP.Controles
Imports GP.Comum
Imports SULibrary.modSULIB

Partial Public Class clrConversaoDados
    Inherits SUControlador

    ''' <summary>
    ''' Runs the whole import, ending with an optional report preview. Any line that fails a check
    ''' is logged to file 2 and skipped with Continue While, so Grava only runs for lines that pass
    ''' every check.
    ''' </summary>
    Private Sub ConverteFuncionarioEstagio()
        Dim LocContLinha As Integer
        Dim LocRsFuncionario As DAORecordset = Nothing
        Dim LocCdMunicipioEnsino As Integer
        Dim LocCduf As Integer
        Dim locCdPaisEnsino As Integer
        Dim locValor As Object = Nothing
        Dim locCdItem As Integer
        Dim locIDINst As Integer
        Dim lclFuncionarioEstagioBLL As New clsFuncionarioEstagioBLL

        Dim LocRsEntidadeExterna As SULibrary.clsContainer
        Dim LocnuInstituicaoEnsino As Double
        Dim locnmInstituicaoEnsino As String = ""
        Dim loctxEnderecoInstituicaoEns As String = ""
        Dim loctxNumeroEndInstEnsino As String = ""
        Dim loctxComplementoEndInsEns As String = ""
        Dim locCdCEP As Integer
        '
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\funestag.fpg"

        ' Input is handle 1 and the report is handle 2. The report opens in Output mode, so each
        ' run overwrites the previous ErrFuEst.Rel.
        VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        VB6FileMethods.FileOpen6(2, LocPathDataBase & "ErrFuEst.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' The municipality pass and the optional wipe only run when the input has content. For an
        ' empty file, handle 1 stays open from above and the main loop finds EOF at once.
        If FileLen(locArquivotxt) > 0 Then

            ' Answering yes removes every existing internship row before the import.
            ' supCreateRecordset is used here to run the DELETE, and a False result aborts the
            ' import.
            If supFMsgBox("Exclui Cadastro de Estágio?", vbYesNo + vbQuestion, 0) = vbYes Then
                glbSQL = "DELETE FROM FuncionarioEstagio"
                'Erro
                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tdaSnapshot, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            ' Resets the municipality cache to a single slot at index 0. Every search loop below
            ' starts at 1, so slot 0 is never used.
            VB6ArrayMethods.Redim6(Of typMunicipio)(ArrayMunicipio, 0, 0)
            'Monta a tabela de Municípios x UF
            While Not VB6FileMethods.EOF6(1)
                locValor = ""
                locValor = VB6FileMethods.FileLineInput6(1)
                LocContLinha = LocContLinha + 1
                VB6Methods.DoEvents6()
                txtSequencia.Text = VB6Methods.Format6(LocContLinha, "######", 0, 0)
                ' Lines whose first six characters are all 9s or all 0s are skipped in this pass
                ' only. The main loop below has no such filter.
                If Mid(locValor, 1, 6) = "999999" Or Mid(locValor, 1, 6) = "000000" Then
                    Continue While
                End If
                '
                locMunicipio = False
                ' Linear, case-insensitive search on the trimmed name (cols 413–442) and UF (cols
                ' 485–486) of the institution address. It only adds the pair if it is not already
                ' cached.
                For LocContador = 1 To VB6ArrayMethods.UBound6(ArrayMunicipio, 1)
                    If Trim(Mid(locValor, 413, 30)) <> "" Then
                        If LCase(Trim(ArrayMunicipio(LocContador).campo1.Value)) = LCase(Trim(Mid(locValor, 413, 30))) And
                             LCase(Trim(ArrayMunicipio(LocContador).campo2.Value)) = LCase(Trim(Mid(locValor, 485, 2))) Then
                            locMunicipio = True
                            Exit For
                        End If
                    End If
                Next
                '
                If Not locMunicipio Then
                    ' Grows the cache by one slot. campo3–campo5 start at zero and are filled in
                    ' after the file is read. campo6 keeps the country text (cols 443–482), with
                    ' "brasil" used when it is blank.
                    VB6ArrayMethods.RedimPreserve6(Of typMunicipio)(ArrayMunicipio, 0, VB6ArrayMethods.UBound6(ArrayMunicipio, 1) + 1)
                    ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo1.Value = Mid(locValor, 413, 30)
                    ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo2.Value = Mid(locValor, 485, 2)
                    ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo3 = 0
                    ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo4 = 0
                    ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo5 = 0
                    '
                    glbParametro = Mid(locValor, 443, 40)
                    If Trim(glbParametro) = "" Then
                        glbParametro = "brasil"
                    End If
                    ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo6 = glbParametro
                End If
                '
                locMunicipio = False
                ' Same collection for the second address block: name at cols 829–858, UF at
                ' 901–902, country at 859–898.
                For LocContador = 1 To VB6ArrayMethods.UBound6(ArrayMunicipio, 1)
                    If Trim(Mid(locValor, 829, 30)) <> "" Then
                        If LCase(Trim(ArrayMunicipio(LocContador).campo1.Value)) = LCase(Trim(Mid(locValor, 829, 30))) And
                           LCase(Trim(ArrayMunicipio(LocContador).campo2.Value)) = LCase(Trim(Mid(locValor, 901, 2))) Then
                            locMunicipio = True
                            Exit For
                        End If
                    End If
                Next
                '
                If Not locMunicipio Then
                    VB6ArrayMethods.RedimPreserve6(Of typMunicipio)(ArrayMunicipio, 0, VB6ArrayMethods.UBound6(ArrayMunicipio, 1) + 1)
                    ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo1.Value = Mid(locValor, 829, 30)
                    ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo2.Value = Mid(locValor, 901, 2)
                    ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo3 = 0
                    ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo4 = 0
                    ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo5 = 0
                    '
                    glbParametro = Mid(locValor, 859, 40)
                    If Trim(glbParametro) = "" Then
                        glbParametro = "brasil"
                    End If
                    ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo6 = glbParametro
                End If
                '
            End While
            ' The file is closed here so it can be reopened after the codes are resolved, and the
            ' main loop then reads again from the first line.
            VB6FileMethods.FileClose6(1)
            'Ajusta os Códigos dos Municípios Procurados
            For LocContador = 1 To VB6ArrayMethods.UBound6(ArrayMunicipio, 1)
                ' Copies campo3–campo5 from the first ArrayMunicipioWork entry with the same name
                ' and UF; country is not compared here. Entries with no match keep zero codes, and
                ' the main loop then treats them as not found.
                For LocContador1 = 1 To VB6ArrayMethods.UBound6(ArrayMunicipioWork, 1)
                    If LCase(Trim(ArrayMunicipioWork(LocContador1).campo1.Value)) = LCase(Trim(ArrayMunicipio(LocContador).campo1.Value)) And
                       LCase(Trim(ArrayMunicipioWork(LocContador1).campo2.Value)) = LCase(Trim(ArrayMunicipio(LocContador).campo2.Value)) Then
                        ArrayMunicipio(LocContador).campo3 = ArrayMunicipioWork(LocContador1).campo3
                        ArrayMunicipio(LocContador).campo4 = ArrayMunicipioWork(LocContador1).campo4
                        ArrayMunicipio(LocContador).campo5 = ArrayMunicipioWork(LocContador1).campo5
                        locMunicipio = True
                        Exit For
                    End If
                Next
            Next
            '
            VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        End If
        '
        LocContLinha = 0
        '
        While Not VB6FileMethods.EOF6(1)
            ' DoEvents lets the form repaint txtSequencia while a long file is processed.
            VB6Methods.DoEvents6()
            LocContLinha = LocContLinha + 1
            txtSequencia.Text = LocContLinha
            '
            'Lê a linha
            locValor = VB6FileMethods.FileLineInput6(1)
            '
            glbSQL = "Select * from Funcionario"
            ' Matrícula is cols 1–7 and contract sequence cols 8–9. Both pass through Val, so only
            ' numbers reach the SQL, and text that is not a number becomes 0.
            glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locValor, 1, 7))
            glbSQL = glbSQL & " and   sqContrato  =" & Val(Mid(locValor, 8, 2))
            '
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tdaDynaset, glbPlataforma, LocRsFuncionario) Then
                Exit Sub
            End If
            '
            If LocRsFuncionario.EOF Then
                ' An employee/contract with no Funcionario row is logged with the matrícula padded
                ' to seven digits and the line count, then skipped.
                VB6FileMethods.FilePrintLine6(2, "Matrícula não Cadastrada = " & VB6Methods.Format6(Mid(locValor, 1, 7), "0000000", 0, 0) & "/" & Mid(locValor, 8, 2) & " seq. = " & LocContLinha)
                LocRsFuncionario.Close()
                Continue While
            Else
                LocRsFuncionario.Close()
            End If
            '
            lclFuncionarioEstagioBLL.ExisteRegistro = False
            ' ExisteRegistro is reset first so a found flag from the previous line cannot carry
            ' over. Obtem is only called for a positive matrícula.
            If Val(Mid(locValor, 1, 7)) > 0 Then
                lclFuncionarioEstagioBLL.ExisteRegistro = lclFuncionarioEstagioBLL.Obtem(CInt(Val(Mid(locValor, 1, 7))), CShort(Val(Mid(locValor, 8, 2))))
            End If
            '
            If Val(Mid(locValor, 1, 7)) > 0 Then
                lclFuncionarioEstagioBLL.cdMatricula = CInt(Val(Mid(locValor, 1, 7)))
            Else
                VB6FileMethods.FilePrintLine6(2, "Matrícula inválida = " & VB6Methods.Format6(Mid(locValor, 1, 7), "0000000", 0, 0) & "/" & Mid(locValor, 8, 2) & " seq. = " & LocContLinha)
                Continue While
            End If
            '
            If Val(Mid(locValor, 8, 2)) > 0 Then
                lclFuncionarioEstagioBLL.sqContrato = CShort(Val(Mid(locValor, 8, 2)))
            Else
                VB6FileMethods.FilePrintLine6(2, "Sequência contrato inválido = " & VB6Methods.Format6(Mid(locValor, 1, 7), "0000000", 0, 0) & "/" & Mid(locValor, 8, 2) & " seq. = " & LocContLinha)
                Continue While
            End If
            '
            If Mid(locValor, 10, 1) <> "" Then
                ' Maps the one-character nature code to an item id of the "natEstagio" eSocial
                ' table. A result of 0 or less counts as invalid.
                locCdItem = BuscaItemeSocial("natEstagio", Mid(locValor, 10, 1))
                If locCdItem > 0 Then
                    lclFuncionarioEstagioBLL.cdNatEstagio = locCdItem
                Else
                    VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & " Natureza do Estágio, inválida.")
                    Continue While
                End If
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & "  Natureza do Estágio, inválida.")
                Continue While
            End If
            '
            If Mid(locValor, 11, 1) <> "" Then
                ' Same lookup for the level code at column 11, against the "nivEstagio" table.
                locCdItem = BuscaItemeSocial("nivEstagio", Mid(locValor, 11, 1))
                If locCdItem > 0 Then
                    lclFuncionarioEstagioBLL.cdnivEstagio = locCdItem
                Else
                    VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & " Nível do Estágio, inválido.")
                    Continue While
                End If
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & "  Nível do Estágio, inválido. ")
                Continue While
            End If
            '
            If Trim(Mid(locValor, 12, 50)) <> "" Then
                ' Area (cols 12–61) and policy number (cols 62–91) are both required and are
                ' stored trimmed.
                lclFuncionarioEstagioBLL.dsAreaEstagio = Trim(Mid(locValor, 12, 50))
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & " Área de Atuação, campo obrigatório. ")
                Continue While
            End If
            '
            If Trim(Mid(locValor, 62, 30)) <> "" Then
                lclFuncionarioEstagioBLL.nrApoliceSeguroEstagio = Trim(Mid(locValor, 62, 30))
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & " Número da Apólice de Seguro, campo obrigatório.")
                Continue While
            End If
            If Val(Mid(locValor, 92, 9)) > 0 Then
                ' The allowance is nine integer digits (cols 92–100) and two decimal digits (cols
                ' 101–102) joined with a comma, e.g. "000001500" and "75" give "000001500,75" and
                ' 1500.75. So CDbl needs a culture with comma as the decimal separator.
                lclFuncionarioEstagioBLL.vlBolsaEstagio = CDbl(VB6Methods.Format6(Mid(locValor, 92, 9), "000000000", 0, 0) & "," & VB6Methods.Format6(Mid(locValor, 101, 2), "00", 0, 0))
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & "  Nível do Estágio, inválido. ")
                Continue While
            End If
            ' The eight digits at cols 103–110 are split as 2/2/4 by the mask, checked with
            ' IsDate6, then parsed and re-rendered as dd/mm/yyyy before CDate.
            If VB6Methods.IsDate6(VB6Methods.Format6(Mid(locValor, 103, 8), "00/00/0000", 0, 0)) Then
                lclFuncionarioEstagioBLL.dtPrevistaTerminoEstagio = CDate(VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locValor, 103, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0))
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & "  Data Prevista para Término, campo obrigatório.")
                Continue While
            End If
            If Val(Mid(locValor, 111, 14)) > 0 Then
                ' Institution CNPJ (cols 111–124) goes through CDbl, so leading zeros are dropped:
                ' "00123456000199" becomes 123456000199. That numeric text is later used as the
                ' lookup key.
                LocnuInstituicaoEnsino = CDbl(Trim(Mid(locValor, 111, 14)))
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & " CNPJ Instituição de Ensino, campo obrigatório.")
                Continue While
            End If
            If Trim(Mid(locValor, 125, 115)) <> "" Then
                locnmInstituicaoEnsino = Trim(Mid(locValor, 125, 115))
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & " Razão Social Instituição de Ensino, campo obrigatório.")
                Continue While
            End If
            If Trim(Mid(locValor, 250, 80)) <> "" Then
                loctxEnderecoInstituicaoEns = Trim(Mid(locValor, 250, 80))
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & " Endereço Instituição de Ensino, campo obrigatório.")
                Continue While
            End If
            ' Val stops at the first non-digit, so "12A" is stored as "12". A zero or non-numeric
            ' house number rejects the line.
            If Val(Trim(Mid(locValor, 330, 10))) <> 0 Then
                loctxNumeroEndInstEnsino = CStr(Val(Trim(Mid(locValor, 330, 10))))
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & " Número Endereço Instituição de Ensino, campo obrigatório.")
                Continue While
            End If
            If Trim(Mid(locValor, 340, 60)) <> "" Then
                loctxComplementoEndInsEns = Trim(Mid(locValor, 340, 60))
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & " Bairro Instituição de Ensino, campo obrigatório.")
                Continue While
            End If
            If Val(Mid(locValor, 400, 8)) > 0 Then
                ' The eight-digit CEP (cols 400–407) fits in Integer. Zero or blank rejects the
                ' line.
                locCdCEP = CInt(Trim(Mid(locValor, 400, 8)))
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & " Cep Instituição de Ensino, campo obrigatório.")
                Continue While
            End If
            '
            locMunicipio = False
            ' The country is rebuilt with the same "brasil" default used in the first pass, so it
            ' matches the campo6 stored there. Here campo6 is also part of the match key.
            glbParametro = Mid(locValor, 443, 40)
            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If
            '
            For LocContador = 1 To VB6ArrayMethods.UBound6(ArrayMunicipio, 1)
                If Trim(Mid(locValor, 413, 30)) <> "" Then
                    If LCase(Trim(ArrayMunicipio(LocContador).campo1.Value)) = LCase(Trim(Mid(locValor, 413, 30))) And
                        LCase(Trim(ArrayMunicipio(LocContador).campo2.Value)) = LCase(Trim(Mid(locValor, 485, 2))) And
                         LCase(Trim(ArrayMunicipio(LocContador).campo6)) = LCase(Trim(glbParametro)) Then
                        locMunicipio = True
                        Exit For
                    End If
                End If
            Next
            '
            If locMunicipio AndAlso ArrayMunicipio(LocContador).campo3 > 0 Then
                LocCdMunicipioEnsino = ArrayMunicipio(LocContador).campo3
                LocCduf = ArrayMunicipio(LocContador).campo4
                locCdPaisEnsino = ArrayMunicipio(LocContador).campo5
            Else
                ' Only a non-blank municipality that was not found or has no code rejects the
                ' line. When the name is blank, the three code variables keep the values they held
                ' from earlier lines.
                If Trim(Mid(locValor, 413, 30)) <> "" Then
                    VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locValor, 1, 7) & "/" & Mid(locValor, 8, 2) & " Município Ensino não encontrado  " & Mid(locValor, 413, 30) & " UF = " & Mid(locValor, 485, 2))
                    Continue While
                End If
            End If
            ' Looks up the institution among external entities by CNPJ text and uses the first
            ' row's ID. If there is none, it inserts one from the fields read above and uses the
            ' new ID.
            If LocnuInstituicaoEnsino > 0 Then
                ' localiza dentro do Cadastro Geral de Entidades Externas qual é a
                LocRsEntidadeExterna = ObtemEntidadeExterna(CStr(LocnuInstituicaoEnsino))
                If LocRsEntidadeExterna.Count > 0 Then
                    LocRsEntidadeExterna.MoveFirst()
                    locIDINst = LocRsEntidadeExterna.Fields("ID").AsInteger
                Else
                    locIDINst = InsereEntidadeExterna(locnmInstituicaoEnsino, LocnuInstituicaoEnsino, loctxEnderecoInstituicaoEns,
                                                      loctxNumeroEndInstEnsino, loctxComplementoEndInsEns, locCdCEP, locCdPaisEnsino,
                                                      LocCduf, LocCdMunicipioEnsino)
                End If
                lclFuncionarioEstagioBLL.ID_ENT_EXT_INST_ENSINO = locIDINst
                '
            End If
            '
            LocnuInstituicaoEnsino = CDbl(Trim(Mid(locValor, 517, 14)))
            locnmInstituicaoEnsino = Trim(Mid(locValor, 531, 115))
            loctxEnderecoInstituicaoEns = Trim(Mid(locValor, 646, 80))
            loctxNumeroEndInstEnsino = CStr(Val(Trim(Mid(locValor, 726, 10))))
            loctxComplementoEndInsEns = Trim(Mid(locValor, 736, 80))
            locCdCEP = CInt(Trim(Mid(locValor, 816, 8)))
            '
            locMunicipio = False
            ' Agent municipality lookup mirrors the institution one, using the second address
            ' positions (829/901/859).
            glbParametro = Mid(locValor, 859, 40)
            If Trim(glbParametro) = "" Then
                glbParametro = "brasil"
            End If
            '
            For LocContador = 1 To VB6ArrayMethods.UBound6(ArrayMunicipio, 1)
                If Trim(Mid(locValor, 829, 30)) <> "" Then
                    If LCase(Trim(ArrayMunicipio(LocContador).campo1.Value)) = LCase(Trim(Mid(locValor, 829, 30))) And
                      LCase(Trim(ArrayMunicipio(LocContador).campo2.Value)) = LCase(Trim(Mid(locValor, 901, 2))) And
                        LCase(Trim(ArrayMunicipio(LocContador).campo6)) = LCase(Trim(glbParametro)) Then
                        locMunicipio = True
                        Exit For
                    End If
                End If
            Next
            '
            If locMunicipio AndAlso ArrayMunicipio(LocContador).campo3 > 0 Then
                LocCdMunicipioEnsino = ArrayMunicipio(LocContador).campo3
                LocCduf = ArrayMunicipio(LocContador).campo4
                locCdPaisEnsino = ArrayMunicipio(LocContador).campo5
            Else
                If Trim(Mid(locValor, 829, 30)) <> "" Then
                    VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locValor, 1, 7) & "/" & Mid(locValor, 8, 2) & " Município Agente não encontrado  " & Mid(locValor, 829, 30) & " UF = " & Mid(locValor, 901, 2))
                    Continue While
                End If
            End If
            '
            If LocnuInstituicaoEnsino > 0 Then
                ' localiza dentro do Cadastro Geral de Entidades Externas qual é a
                LocRsEntidadeExterna = ObtemEntidadeExterna(CStr(LocnuInstituicaoEnsino))
                If LocRsEntidadeExterna.Count > 0 Then
                    LocRsEntidadeExterna.MoveFirst()
                    locIDINst = LocRsEntidadeExterna.Fields("ID").AsInteger
                Else
                    locIDINst = InsereEntidadeExterna(locnmInstituicaoEnsino, LocnuInstituicaoEnsino, loctxEnderecoInstituicaoEns,
                                                      loctxNumeroEndInstEnsino, loctxComplementoEndInsEns, locCdCEP, locCdPaisEnsino,
                                                      LocCduf, LocCdMunicipioEnsino)
                End If

                ' Same find-or-insert as for the institution, but the ID goes to the agent field.
                ' It is assigned only when the agent CNPJ is positive.
                lclFuncionarioEstagioBLL.ID_ENT_EXT_AGENTE_INTEGR = locIDINst
            End If

            ' Supervisor CPF is cols 933–943. Val plus CStr drops leading zeros before
            ' ObtemCodigoPessoa, and a returned 0 means no matching person.
            If Val(Mid(locValor, 933, 11)) > 0 Then
                lclFuncionarioEstagioBLL.cdPessoaSupervisorEstagio = ObtemCodigoPessoa(CStr(Val(Mid(locValor, 933, 11))))
                If lclFuncionarioEstagioBLL.cdPessoaSupervisorEstagio = 0 Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & " Supervisor do Estágio não está cadastrado no Cadastro de Pessoas.")
                    Continue While
                End If
            Else
                VB6FileMethods.FilePrintLine6(2, "Erro - Seq. = " & LocContLinha & " CPF Supervisor do Estágio, campo obrigatório.")
                Continue While
            End If

            ' Reached only after every required field has passed.
            lclFuncionarioEstagioBLL.Grava()
        End While
        ' Both files are closed before FileLen so that all report lines are written out before its
        ' size is checked.
        VB6FileMethods.FileClose6(1)
        VB6FileMethods.FileClose6(2)
        lclFuncionarioEstagioBLL = Nothing

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' A non-empty report means at least one line was rejected or warned. The user is told
        ' where it is, and it is opened in the viewer.
        If FileLen(LocPathDataBase & "ErrFuEst.Rel") > 0 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrFuEst.Rel.",
                                vbCritical)
            supVisualizacaoRelatorio(True, "ErrFuEst.Rel")
        End If

        MostraMensagemTempoExecucao()

    End Sub
End Class
