' Reads and updates employee registration data in the company database through supCreateRecordset,
' and every routine here that queries stops early when that call returns False.
' AtualizaMovimentoFuncao realigns the vacancy number on function-movement rows for the reference
' month. AtualizaSefip writes registration-history entries for SEFIP when the admission date or
' cargo changed. The Busca functions return one stored value, or a status label, with 0 or a base
' label as the fallback. CalcDigito10 and CalcDigito11 compute or verify weighted check digits,
' and functionRetornaDigito loads the weight settings into form fields before computing the digit
' of the copied registration number.
Imports System.io
Imports VB = Microsoft.VisualBasic
Imports VBA = Microsoft.VisualBasic.VBMath
Imports VBLibrary
Imports VBLibrary.VB6Collection
Imports SULibrary
Imports SULibrary.modSUSql
Imports SULibrary.modSuLib
Imports SUControls
Imports System.Security.Cryptography
Imports System.Data.SqlClient

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' mskCdLocal and mskCdCargo supply the local and cargo filters for the MovimentoFuncao query;
    ''' Val turns an empty mask into 0.
    ''' </summary>
    Public WithEvents mskCdLocal As SUControls.ISUMask
    Public WithEvents mskCdCargo As SUControls.ISUMask
    ''' <summary>
    ''' Vacancy number written back to MovimentoFuncao rows whose sqVaga differs from it.
    ''' </summary>
    Public WithEvents msksqVaga As SUControls.ISUMask
    ''' <summary>
    ''' Registration number whose check digit functionRetornaDigito computes.
    ''' </summary>
    Public WithEvents mskcdMatriculaCopia As SUControls.ISUMask
    Private Sub AtualizaMovimentoFuncao()
        Dim snpMovimentoFuncao As DAORecordset
        ' Both dates must fall inside a row's DtInicio..DtFim, so only periods covering the whole
        ' month from glbDtRef match. For example, glbDtRef on the 1st of a 30-day month gives the
        ' 1st and the 30th, so a row ending on the 15th is skipped. The # delimiters and
        ' month-first format follow Jet/Access date literal syntax.
        If Not supCreateRecordset(String.Format("SELECT * 
                                   FROM MovimentoFuncao 
                                  WHERE #{0}# BETWEEN MovimentoFuncao.DtInicio AND MovimentoFuncao.DtFim
                                    AND #{1}# BETWEEN MovimentoFuncao.DtInicio AND MovimentoFuncao.DtFim
                                    AND MovimentoFuncao.cdLocal  = {2}
                                    AND MovimentoFuncao.cdFuncao = {3}
                                    AND (
                                            MovimentoFuncao.cdMatricula    = {4} 
                                            AND MovimentoFuncao.sqContrato = {5}
                                        )", VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0), Val(mskCdLocal.Text), Val(mskCdCargo.Text), glfcdMatricula, Val(mskSqContrato.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetTableDynasetSnapShotODBC, glbPlataforma, snpMovimentoFuncao) Then Exit Sub
        Do While Not snpMovimentoFuncao.EOF
            ' Only rows whose vacancy differs from the mask are rewritten, so running this again
            ' makes no further changes.
            If snpMovimentoFuncao("sqVaga").Value <> Val(msksqVaga.Text) Then
                ' The UPDATE is keyed only by matricula, contrato and DtInicio, so it changes
                ' every row of that contract starting on that date, whatever its local or cargo. A
                ' failed update leaves the loop, but the Close below still runs.
                If Not supCreateRecordset(String.Format("UPDATE MovimentoFuncao 
                              SET sqVaga = {0}
                            WHERE (
                                      MovimentoFuncao.cdMatricula    = {1} 
                                      AND MovimentoFuncao.sqContrato = {2}
                                  )
                              AND MovimentoFuncao.DtInicio = #{3}#", Val(msksqVaga.Text), snpMovimentoFuncao("cdMatricula").Value,
                                       snpMovimentoFuncao("sqContrato").Value,
                                       VB6Methods.Format6(snpMovimentoFuncao("dtInicio").Value, "mm/dd/yyyy", 0, 0)),
                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetTableDynasetODBC, glbPlataforma, snpMovimentoFuncao) Then Exit Do
            End If
            snpMovimentoFuncao.MoveNext()
        Loop
        snpMovimentoFuncao.Close()
    End Sub
    Private Sub AtualizaSefip(ByRef PGravouOk As Object)
        ' Set to True on entry; nothing in this method changes it afterwards.
        PGravouOk = True
        ' Only these four INSS type codes record SEFIP history; every other code leaves the method
        ' without writing anything.
        Select Case glfTpInss.Value
            Case "C", "1", "T", "2" 'Do Funcao TipoInss: Funcionário Contribuinte, Rural Contribuinte, Avulsa Contribuinte, Contribuinte Individual
                ' Val then CStr normalises the bond code, so "07" is looked up as "7". History is
                ' written only when that lookup returns 0.
                If Me.LeituraVinculoEmpregaticio(CStr(Val(Me.mskCdVinculoEmpregaticio.Text))) = 0 Then
                    ' When glfLogOperacao is 0, a single entry with code 999, a blank previous
                    ' content and no message is recorded. Otherwise the admission-date and cargo
                    ' checks below run, and both entries can be written in the same call.
                    If glfLogOperacao = 0 Then
                        glfCdAlteraCadastro = 999
                        LocDsConteudoAnterior = " "
                        locMsg = ""
                        ' glfCdAlteraCadastro, LocDsConteudoAnterior and locMsg are set just
                        ' before each GravaHistoricoAlteracaoCadastral call, so they must stay in
                        ' that order.
                        GravaHistoricoAlteracaoCadastral(glfRetorno)
                    Else
                        ' The date check is skipped when no previous admission date was kept. A
                        ' mask that is not a valid date also records nothing.
                        If LocDtAdmissaoAnterior <> "" Then
                            If (VB6Methods.IsDate6(Me.mskDtAdmissao.Text) And (VB6Methods.CDate6(LocDtAdmissaoAnterior) <> VB6Methods.CDate6(Me.mskDtAdmissao.Text))) Then
                                glfCdAlteraCadastro = 408
                                ' The previous value is stored day-first, unlike the month-first
                                ' dates used in the SQL.
                                LocDsConteudoAnterior = VB6Methods.Format6(LocDtAdmissaoAnterior, "dd/mm/yyyy", 0, 0)
                                locMsg = "A Data de Admissão foi alterada, confirma o registro desta alteração para a SEFIP?"
                                GravaHistoricoAlteracaoCadastral(glfRetorno)
                            End If
                        End If
                        ' A previous cargo of 0 means none was kept, so nothing is logged.
                        ' mskCdCargo.Text must hold a number that fits a Short for CShort to
                        ' succeed.
                        If locCdCargoAnterior > 0 And locCdCargoAnterior <> CShort(Me.mskCdCargo.Text) Then
                            glfCdAlteraCadastro = 427
                            LocDsConteudoAnterior = Trim(locCdCargoAnterior)
                            locMsg = "O Cargo foi alterado, confirma o registro desta alteração para a SEFIP?"
                            GravaHistoricoAlteracaoCadastral(glfRetorno)
                        End If
                    End If
                End If
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Returns the branch's first registration-card number, or 0 when the query fails, no branch
    ''' matches, or the column is null.
    ''' </summary>
    Private Function BuscaRegistroInicialFilial(ByVal PFilial As Object) As Object
        Dim snpFilial As DAORecordset
        If Not supCreateRecordset(String.Format("SELECT nrFichaRegistroInicial
                         FROM Filial
                        WHERE CdFilial = {0}", Val(PFilial)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetTableDynasetSnapShotODBC, glbPlataforma, snpFilial) Then
            BuscaRegistroInicialFilial = 0
            Exit Function
        End If
        If snpFilial.EOF Then
            BuscaRegistroInicialFilial = 0
        Else
            If IsNull(snpFilial("nrFichaRegistroInicial").Value) Then
                BuscaRegistroInicialFilial = 0
            Else
                BuscaRegistroInicialFilial = snpFilial("nrFichaRegistroInicial").Value
            End If
        End If
    End Function
    ''' <summary>
    ''' Same fallback rules as the branch version, but with no filter, so only the first Empresa row
    ''' is read.
    ''' </summary>
    Private Function BuscaRegistroInicialEmpresa() As Object
        Dim snpFilial As DAORecordset
        If Not supCreateRecordset("SELECT nrFichaRegistroInicial
                        FROM Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetTableDynasetSnapShotODBC, glbPlataforma, snpFilial) Then
            BuscaRegistroInicialEmpresa = 0
            Exit Function
        End If
        If snpFilial.EOF Then
            BuscaRegistroInicialEmpresa = 0
        Else
            If IsNull(snpFilial("nrFichaRegistroInicial").Value) Then
                BuscaRegistroInicialEmpresa = 0
            Else
                BuscaRegistroInicialEmpresa = snpFilial("nrFichaRegistroInicial").Value
            End If
        End If
    End Function
    Private Function BuscaSituacaoFuncional() As String
        Dim snpHistoricoAfastamento As DAORecordset
        ' The base label comes from inSituacaoFuncional. An absence, and then a holiday period,
        ' found below overwrite it, so "Férias" wins over "Afas=NN", which wins over the base
        ' label.
        Select Case snpFuncionario("inSituacaoFuncional").Value
            Case 1
                BuscaSituacaoFuncional = ""
            Case 2
                BuscaSituacaoFuncional = "Inativo"
            Case 3
                BuscaSituacaoFuncional = "Pensão"
            Case Else
                BuscaSituacaoFuncional = ""
        End Select
        ' The window runs from glfDtSelec to one month later minus a day, for example the 1st to
        ' the 31st of a 31-day month. An absence counts if it starts in that window, or if it
        ' started by the window's end and has no end date. If this query fails, the base label is
        ' returned.
        If Not supCreateRecordset(String.Format("SELECT * 
                     FROM HistoricoAfastamento
                    WHERE cdMatricula = {0}
                      AND sqContrato  = {1}
                      AND (
                              (
                                 HistoricoAfastamento.DtInicioAfastamento
                                 BETWEEN #{2}# 
                                     AND #{3}#
                              )
                              OR 
                              (
                                 HistoricoAfastamento.DtInicioAfastamento <= #{4}#
                                 AND HistoricoAfastamento.DtFimAfastamento IS NULL
                              )
                          )
                    ORDER BY HistoricoAfastamento.DtInicioAfastamento DESC", snpFuncionario("cdMatricula").Value,
                                                                         snpFuncionario("sqContrato").Value,
                                                                         VB6Methods.Format6(glfDtSelec, "mm/dd/yyyy", 0, 0),
                                                                         VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(glfDtSelec, "mm/dd/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0),
                                                                         VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(glfDtSelec, "mm/dd/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0)),
                                                                         0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetTableDynasetSnapShotODBC, glbPlataforma, snpHistoricoAfastamento) Then Exit Function
        Dim snpPeriodoConcessao As DAORecordset
        If Not snpHistoricoAfastamento.EOF Then
            ' Rows are ordered newest first, so the code of the most recent absence is shown,
            ' padded to two digits (motive 5 gives "Afas=05").
            BuscaSituacaoFuncional = "Afas=" & VB6Methods.Format6(snpHistoricoAfastamento("cdMotivoAfastamento").Value, "00", 0, 0)
        End If
        snpHistoricoAfastamento.Close()
        ' A holiday period counts when its start or its end falls in the same window. A period
        ' that starts before the window and ends after it is not matched by either test.
        If Not supCreateRecordset(String.Format("SELECT * 
                     FROM PeriodoConcessao 
                    WHERE cdMatricula = {0}
                      AND sqContrato  = {1}
                      AND (
                              (
                                  PeriodoConcessao.DtInicioConcessao BETWEEN #{2}# 
                                                                         AND #{3}#
                              )
                              OR 
                              (
                                  PeriodoConcessao.DtFimConcessao BETWEEN #{4}# 
                                                                      AND #{5}#
                              )
                          )", snpFuncionario("cdMatricula").Value,
                          snpFuncionario("sqContrato").Value,
                          VB6Methods.Format6(glfDtSelec, "mm/dd/yyyy", 0, 0),
                          VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(glfDtSelec, "mm/dd/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0),
                          VB6Methods.Format6(glfDtSelec, "mm/dd/yyyy", 0, 0),
                          VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(glfDtSelec, "mm/dd/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0)),
                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetTableDynasetSnapShotODBC, glbPlataforma, snpPeriodoConcessao) Then Exit Function
        ' The first absence recordset is already closed here, so a failure of this query returns
        ' the absence label or the base label.
        If Not snpPeriodoConcessao.EOF Then
            BuscaSituacaoFuncional = "Férias"
        End If
        snpPeriodoConcessao.Close()
    End Function
    ''' <summary>
    ''' Multiplies each digit of pNumero by the weight at the same position in PPesos, then derives
    ''' a modulo-10 digit. With pDeveDarErro false it returns that digit. With pDeveDarErro nonzero
    ''' it compares the digit with pNrDigito and returns True or False, which become -1 or 0 as a
    ''' Short.
    ''' </summary>
    Private Function CalcDigito10(ByVal pNrBanco As Object, ByVal pNrDigito As Object, ByVal pNumero As Object, ByVal PPesos As Object, PResto As Object, ByVal pDeveDarErro As Short) As Short
        Dim I As Short
        Dim lQuocient As Integer
        Dim lAux, LDv As Short
        Dim lValor As String
        Dim lTotal As Integer
        Dim LStrPesos As String
        lValor = ""
        LStrPesos = ""
        Try
            LStrPesos = PPesos
            ' The bank number fixes the padded width and the number of positions summed: 8 for 1,
            ' 15 for 104, and 10 for 756 and any other bank. PPesos needs at least that many digit
            ' characters, otherwise CType of an empty Mid result throws and the Catch shows the
            ' error and returns 0.
            Select Case pNrBanco
                Case 1
                    If pDeveDarErro Then
                        lValor = VB6Methods.Format6(Trim(pNumero), "00000000", 0, 0)
                    Else
                        ' The appended "0" is the ninth character, and the loop reads only the
                        ' first 8, so it adds nothing to the sum when the number fits the width.
                        lValor = VB6Methods.Format6(Trim(pNumero), "00000000", 0, 0) & "0"
                    End If

                    lTotal = 0
                    For I = 1 To 8
                        lTotal = lTotal + (CType(Mid(LStrPesos, I, 1), Short) * CType(Mid(lValor, I, 1), Short))
                    Next
                Case 104
                    If pDeveDarErro Then
                        lValor = VB6Methods.Format6(Trim(pNumero), "000000000000000", 0, 0)
                    Else
                        lValor = VB6Methods.Format6(Trim(pNumero), "000000000000000", 0, 0) & "0"
                    End If

                    lTotal = 0
                    For I = 1 To 15
                        lTotal = lTotal + (CType(Mid(LStrPesos, I, 1), Short) * CType(Mid(lValor, I, 1), Short))
                    Next
                Case 756
                    If pDeveDarErro Then
                        lValor = VB6Methods.Format6(Trim(pNumero), "0000000000", 0, 0)
                    Else
                        lValor = VB6Methods.Format6(Trim(pNumero), "0000000000", 0, 0) & "0"
                    End If

                    lTotal = 0
                    For I = 1 To 10
                        lTotal = lTotal + (CType(Mid(LStrPesos, I, 1), Short) * CType(Mid(lValor, I, 1), Short))
                    Next
                Case Else
                    If pDeveDarErro Then
                        lValor = VB6Methods.Format6(Trim(pNumero), "0000000000", 0, 0)
                    Else
                        lValor = VB6Methods.Format6(Trim(pNumero), "0000000000", 0, 0) & "0"
                    End If

                    lTotal = 0
                    For I = 1 To 10
                        lTotal = lTotal + (CType(Mid(LStrPesos, I, 1), Short) * CType(Mid(lValor, I, 1), Short))
                    Next
            End Select
            lQuocient = Int(lTotal / 10)

            ' Remainder of the weighted sum by 10. For example, a total of 37 gives quotient 3 and
            ' remainder 7.
            lAux = lTotal - (lQuocient * 10)
            ' With PResto set, remainders 0 and 1 give digit 0 and others give 10 minus the
            ' remainder (37 gives 3). Without it, the remainder itself is the digit (37 gives 7).
            If PResto Then
                If lAux = 0 Or lAux = 1 Then
                    LDv = 0
                Else
                    LDv = 10 - lAux
                End If
            Else
                If lAux = 10 Then
                    LDv = 0
                Else
                    LDv = lAux
                End If
            End If
            If Not pDeveDarErro Then
                CalcDigito10 = LDv
                Exit Function
            Else
                If LDv = pNrDigito Then
                    CalcDigito10 = True
                Else
                    CalcDigito10 = False
                End If
                Exit Function
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function
    ''' <summary>
    ''' Same weighting, widths and return rules as CalcDigito10, but the remainder is taken modulo
    ''' 11.
    ''' </summary>
    Private Function CalcDigito11(ByVal pNrBanco As Object, ByVal pNrDigito As Object, ByVal pNumero As Object, ByVal PPesos As Object, PResto As Object, ByVal pDeveDarErro As Short) As Short
        Dim I As Short
        Dim lQuocient As Integer
        Dim lAux, LDv As Short
        Dim lTotal As Integer
        Dim lValor As String
        Dim LStrPesos As String
        lValor = ""
        LStrPesos = ""
        Try
            LStrPesos = PPesos
            Select Case pNrBanco
                Case 1
                    If pNrBanco = 1 Then
                        If pDeveDarErro Then
                            lValor = VB6Methods.Format6(Trim(pNumero), "00000000", 0, 0)
                        Else
                            lValor = VB6Methods.Format6(Trim(pNumero), "00000000", 0, 0) & "0"
                        End If

                        lTotal = 0
                        For I = 1 To 8
                            lTotal = lTotal + (CType(Mid(LStrPesos, I, 1), Short) * CType(Mid(lValor, I, 1), Short))
                        Next
                    End If
                Case 104
                    If pDeveDarErro Then
                        lValor = VB6Methods.Format6(Trim(pNumero), "000000000000000", 0, 0)
                    Else
                        lValor = VB6Methods.Format6(Trim(pNumero), "000000000000000", 0, 0) & "0"
                    End If

                    lTotal = 0
                    For I = 1 To 15
                        lTotal = lTotal + (CType(Mid(LStrPesos, I, 1), Short) * CType(Mid(lValor, I, 1), Short))
                    Next
                Case 756
                    If pDeveDarErro Then
                        lValor = VB6Methods.Format6(Trim(pNumero), "0000000000", 0, 0)
                    Else
                        lValor = VB6Methods.Format6(Trim(pNumero), "0000000000", 0, 0) & "0"
                    End If

                    lTotal = 0
                    For I = 1 To 10
                        lTotal = lTotal + (CType(Mid(LStrPesos, I, 1), Short) * CType(Mid(lValor, I, 1), Short))
                    Next
                Case Else
                    If pDeveDarErro Then
                        lValor = VB6Methods.Format6(Trim(pNumero), "0000000000", 0, 0)
                    Else
                        lValor = VB6Methods.Format6(Trim(pNumero), "0000000000", 0, 0) & "0"
                    End If

                    lTotal = 0
                    For I = 1 To 10
                        lTotal = lTotal + (CType(Mid(LStrPesos, I, 1), Short) * CType(Mid(lValor, I, 1), Short))
                    Next
            End Select
            lQuocient = Int(lTotal / 11)

            ' For example, a total of 57 gives quotient 5 and remainder 2, so the digit is 9 with
            ' PResto set and 2 without it. A total of 100 leaves remainder 1, giving 0 with PResto
            ' set.
            lAux = lTotal - (lQuocient * 11)
            If PResto Then
                If lAux = 0 Or lAux = 1 Then
                    LDv = 0
                Else
                    LDv = 11 - lAux
                End If
            Else
                ' Without PResto, remainder 10 is mapped to digit 0, so the result always stays a
                ' single digit.
                If lAux = 10 Then
                    LDv = 0
                Else
                    LDv = lAux
                End If
            End If
            If Not pDeveDarErro Then
                CalcDigito11 = LDv
                Exit Function
            Else
                If LDv = pNrDigito Then
                    CalcDigito11 = True
                Else
                    CalcDigito11 = False
                End If
                Exit Function
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
    ''' <summary>
    ''' Refreshes the weights and remainder rule from InstalacaoGeral, stores the computed digit in
    ''' glfDigito and returns it. If the query fails, it returns 0 and leaves glfDigito unchanged.
    ''' </summary>
    Public Function functionRetornaDigito() As Short
        Dim snpinstalacaogeral As DAORecordset
        If Not supCreateRecordset("SELECT * 
                        FROM InstalacaoGeral", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetTableDynasetSnapShotODBC, glbPlataforma, snpinstalacaogeral) Then Exit Function
        ' With no InstalacaoGeral row, glfPesos and glfInDVResto keep whatever values they already
        ' held.
        If Not snpinstalacaogeral.EOF Then
            glfPesos = snpinstalacaogeral("nrpesoscalculodigito").Value
            glfInDVResto = snpinstalacaogeral("inDVResto").Value
        End If
        snpinstalacaogeral.Close()
        ' For the company whose nrInscricao equals this fixed value, only the last five characters
        ' of the copied registration go through supCalculaDigitoModulo11, and the configured
        ' weights are not used.
        If BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "nrInscricao", "") = "76002641000147" Then
            glfDigito = supCalculaDigitoModulo11(Right(Me.mskcdMatriculaCopia.Text, 5), False)
        Else
            ' Otherwise glfInModuloCalculoDigito chooses the modulus: 10 selects modulo 10, and
            ' any other value falls back to modulo 11.
            If glfInModuloCalculoDigito = 10 Then
                glfDigito = CalculaDigitoModulo10(Me.mskcdMatriculaCopia.Text, glfPesos, glfInDVResto, 0)
            Else
                glfDigito = CalculaDigitoModulo11(Me.mskcdMatriculaCopia.Text, glfPesos, glfInDVResto, 0)
            End If
        End If
        functionRetornaDigito = glfDigito
    End Function
End Class
