' Calculation helpers for payroll items ("verbas"), INSS rate lookups and saving the history of
' averages. Two predicates decide which items and charge bases a calculation keeps. They return a
' filter answer only when the calculation type is 10 with complementary option 6; in every other
' case they let the item through. supVerificaAliquotaINSS and GravaHistoricoMedia work on
' module-wide state (sncFuncionario, snpWorkCalculo, glbSQL, glbSnapShot and the glc/loc
' variables), so the caller must fill that state before calling them. GravaHistoricoMedia reads a
' stored value, deletes the row and then inserts a new one, in that order.
Imports System.Security.Cryptography
Imports GP.Calculo
Imports GP.Extensoes
Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.eSocialFila
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports GARMETIX.GP.AcessoDados


Partial Public Module modCALCULO



    ''' <summary>
    ''' Returns False only when calculation type is 10, complementary option is 6 and the item is
    ''' 1114–1116 or 3120–3122. Any other combination returns True. For example, type 10, option 6,
    ''' item 3121 gives False, while the same item with option 5 gives True.
    ''' </summary>
    Private Function RecuperaBaseEncargosComplementarEncargos(pTpCalculo As Short, pOpcaoCalculoComplementar As Short, pVerba As Integer) As Boolean
        If pTpCalculo = 10 And pOpcaoCalculoComplementar = 6 Then
            Select Case pVerba
                Case 1114 To 1116, 3120 To 3122
                    RecuperaBaseEncargosComplementarEncargos = False
                    Exit Function
            End Select
        End If
        RecuperaBaseEncargosComplementarEncargos = True
    End Function

    ''' <summary>
    ''' Outside type 10 with option 6, every item is kept. Inside that mode, the result depends on
    ''' the amount of item 1485 and on the item code.
    ''' </summary>
    Private Function RecuperaVerbaFichaFinanceiraComplementarEncargos(pCdVerba As Short, pTpCalculo As Short, pOpcaoCalculoComplementar As Short, pArrayVerbaFicha() As VerbaFicha, pIndex As Integer, pValor1485 As Double) As Boolean
        If Not (pTpCalculo = 10 And pOpcaoCalculoComplementar = 6) Then
            RecuperaVerbaFichaFinanceiraComplementarEncargos = True
        ElseIf pValor1485 = 0 Then
            RecuperaVerbaFichaFinanceiraComplementarEncargos = False
        Else
            ' Only the seven listed codes and 1110 are kept. Any other code returns False.
            Select Case pCdVerba
                Case 1075, 1258, 1259, 1347, 1485, 3051, 3123
                    RecuperaVerbaFichaFinanceiraComplementarEncargos = True
                Case 1110
                    ' Before item 1110 is kept, its monthly value is overwritten with its full
                    ' value. This changes the caller's array element as a side effect.
                    pArrayVerbaFicha(pIndex).vlMensal = pArrayVerbaFicha(pIndex).vlIntegral
                    RecuperaVerbaFichaFinanceiraComplementarEncargos = True
                Case Else
                    RecuperaVerbaFichaFinanceiraComplementarEncargos = False
            End Select
        End If
    End Function

    ''' <summary>
    ''' Returns 1161 only when the date is earlier than the start of the progressive INSS rule.
    ''' Otherwise the function returns the Integer default of 0.
    ''' </summary>
    Private Function funVerba1161SincronizaAliquota(parData As String) As Integer
        If CDate6(parData) < glcCalculadorINSS.DataInicioVigenciaRegraProgressiva Then
            funVerba1161SincronizaAliquota = 1161
        End If
    End Function

    Public Sub supVerificaAliquotaINSS()

        If sncFuncionario("TemMultiContrato").Value <> 0 Then
            ' A positive code means an earlier call already found the item, so the database is
            ' queried only until a code has been stored.
            If loccdVerbaAtingiuAliquotaTetoInss <= 0 Then
                glbSQL = " Select * from " & LocnmTabelaMultiContrato
                glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
                glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                glbSQL = glbSQL & "   and tpcalculo =" & GlcTipoCalculo
                ' The highest INSS percentage is written in American number format so the SQL
                ' literal uses a decimal point. Rows match only when their stored percentage is
                ' equal to it.
                glbSQL = glbSQL & "   and vlPercentual = " & supConverteNumeroFormatoAmericano(LocMaiorPercentualINSS)

                Dim resSQL As Boolean = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supAbrirUmaTabela, glbPlataforma)
                ' When no row matches, the stored code stays unchanged and the next call queries
                ' again.
                If glbSnapShot.EOF = False Then
                    loccdVerbaAtingiuAliquotaTetoInss = glbSnapShot("cdVerba").Value
                End If

                glbSnapShot.Close()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rewrites the HistoricoMedia row for the current employee, contract, average type,
    ''' competence, incidence item and period start. Values come from the module-wide glcValorAux*,
    ''' loc* and snpWorkCalculo state, not from the parameters. PDataInicio and PDataFim are not
    ''' read; the period comes from GlcDataInicio and GlcDataFim.
    ''' </summary>
    Public Sub GravaHistoricoMedia(PDataInicio, PDataFim, PtpMedia)

        Dim LocValor As String = ""

        ' Builds one segment per entry, starting at index 1: a 3-digit index, the date or
        ' "00/00/0000", a 10-character value and "@". For example, entry 2 with no valid date and
        ' value 150.5 gives "00200/00/00000000150.50@".
        For mIndice = 1 To UBound6(MatrizMediaValorAtual)
            LocValor = LocValor & Format6(mIndice, "000")
            If IsDate6(MatrizMediaValorAtual(mIndice).dtMediaValorAtual) Then
                LocValor = LocValor & MatrizMediaValorAtual(mIndice).dtMediaValorAtual
            Else
                LocValor = LocValor & "00/00/0000"
            End If
            LocValor = LocValor & Format6(MatrizMediaValorAtual(mIndice).vlMediaValorAtual, "0000000.00") & "@"
        Next

        ' The manually informed average is read before the delete below, so the new row can carry
        ' it over. If the order were reversed, the value would be lost.
        glbSQL = "SELECT VlMediaInformado From HistoricoMedia"
        glbSQL = glbSQL & " Where HistoricoMedia.cdMatricula = " & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & "   and HistoricoMedia.sqContrato = " & sncFuncionario("Sqcontrato").Value
        glbSQL = glbSQL & "   and cdTipoMedia = " & PtpMedia
        glbSQL = glbSQL & "   and dtCompetencia = #" & locDtCompetFichaDe & "#"
        glbSQL = glbSQL & "   and cdVerbaIncidencia =" & snpWorkCalculo("cdVerba").Value
        ' Dates are written as mm/dd/yyyy inside # delimiters. The same key is used in the select,
        ' the delete and the insert, so all three act on the same row.
        glbSQL = glbSQL & "   and dtInicioPeriodo = #" & Format6(GlcDataInicio, "mm/dd/yyyy") & "#"

        Dim resSQL As Boolean = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supAbrirUmaTabela, glbPlataforma)

        Dim glcValorInformado As Double = 0

        ' The delete and insert run only when supCreateRecordset returned True for the select,
        ' because resSQL holds its negation.
        If resSQL = False Then

            If glbSnapShot.EOF = False Then
                glcValorInformado = glbSnapShot("VlMediaInformado").Value
            End If

            glbSnapShot.Close()

            glbSQL = "Delete From HistoricoMedia"
            glbSQL = glbSQL & " Where HistoricoMedia.cdMatricula = " & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & "   and HistoricoMedia.sqContrato = " & sncFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & "   and cdTipoMedia = " & PtpMedia
            glbSQL = glbSQL & "   and dtCompetencia = #" & locDtCompetFichaDe & "#"
            glbSQL = glbSQL & "   and cdVerbaIncidencia =" & snpWorkCalculo("cdVerba").Value
            glbSQL = glbSQL & "   and dtInicioPeriodo = #" & Format6(GlcDataInicio, "mm/dd/yyyy") & "#"

            resSQL = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supModificarUmaTabela, glbPlataforma)

            ' The insert runs only when the delete call also returned True.
            If resSQL = False Then

                ' The values below are appended in this same column order, 22 in all. A new column
                ' needs its value at the matching position.
                glbSQL = "INSERT INTO HistoricoMedia ("
                glbSQL = glbSQL & "CdMatricula, "                    'Integer (2)
                glbSQL = glbSQL & "SqContrato, "                     'Integer (2)
                glbSQL = glbSQL & "CdTipoMedia, "                    'Integer (2)
                glbSQL = glbSQL & "dtCompetencia, "                  'DateTime (8)
                glbSQL = glbSQL & "cdVerbaIncidencia, "              'Integer (2)
                glbSQL = glbSQL & "dtInicioPeriodo, "                'DateTime (8)
                glbSQL = glbSQL & "dtFimPeriodo, "                   'DateTime (8)
                glbSQL = glbSQL & "nrMesesMedia, "                   'Integer (2)
                glbSQL = glbSQL & "vlAcumulado, "                    'Currency(8)
                glbSQL = glbSQL & "vlMedia, "                        'Currency(8)
                glbSQL = glbSQL & "vlHoraReferencia,"                '(8)
                glbSQL = glbSQL & "vlVerbaMesCalculo, "              'Currency(8)
                glbSQL = glbSQL & "vlVerbaMesCalculoC, "             'Currency(8)
                glbSQL = glbSQL & "vlVerbaMesCalculoD,"              '(8)
                glbSQL = glbSQL & "dsValorAtual,"                    'Char(254)
                glbSQL = glbSQL & "vl1017MesMedia,"                  'Currency(8)
                glbSQL = glbSQL & "dsVerbaMesComptFech,"             'Char(254)
                glbSQL = glbSQL & "dsVerbaMesComptFechC,"            'Char(254)
                glbSQL = glbSQL & "dsVerbaMesComptFechD,"            'Char(254)
                glbSQL = glbSQL & "vlBaseValorHora,"                 'Currency(8)
                glbSQL = glbSQL & "vlMediaInformado,"                ' 31/03/2016
                glbSQL = glbSQL & "vlMediaDSR"                 ' 28/12/2015
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & sncFuncionario("cdMatricula").Value                                               'Integer (CdMatricula)
                glbSQL = glbSQL & ", " & sncFuncionario("Sqcontrato").Value                                         'Integer (Contrato)
                glbSQL = glbSQL & ", " & PtpMedia                                                                   'Integer (cdTipoMedia)
                glbSQL = glbSQL & ", #" & locDtCompetFichaDe & "#"                                                  'DateTime (dtCompetencia)
                glbSQL = glbSQL & ", " & snpWorkCalculo("cdVerba").Value                                            'Integer (cdVerbaIncidencia)
                glbSQL = glbSQL & ", #" & Format6(GlcDataInicio, "mm/dd/yyyy") & "#"                                'DateTime (dtInicioPeriodo)
                glbSQL = glbSQL & ", #" & Format6(GlcDataFim, "mm/dd/yyyy") & "#"                                   'DateTime (dtFimPeriodo)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcValorAux1)                            'Integer (nrMesesMedia)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcValorAux2)                            'Currency (vlAcumulado)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcValorAux)                             'Currency (vlMedia)
                ' vlHoraReferencia is always stored as 1.
                glbSQL = glbSQL & ", 1"                                                                             'Currency(8)

                ' For installment items whose base reference is 3 or 4 and whose correction flag
                ' is U or V, a positive current value replaces glcValorAux4P. This also changes
                ' the module-wide variable after the call.
                If glcValorAux4P > 0 Then
                    'Se a Verba e uma parcela e com FGTS
                    If snpWorkCalculo("inRefBaseMedia").Value = 3 Or snpWorkCalculo("inRefBaseMedia").Value = 4 Then
                        If snpWorkCalculo("inCorrecao").Value = "U" Or snpWorkCalculo("inCorrecao").Value = "V" Then
                            If locValorAtual > 0 Then
                                glcValorAux4P = locValorAtual
                            End If
                        End If
                    End If

                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcValorAux4P)         'Currency(8)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcValorAux4PC)        'Currency(8)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcValorAux4PD)        'Currency(8)

                Else
                    ' When glcValorAux4P is not positive, the current value is stored in
                    ' vlVerbaMesCalculo and both the C and D columns get 0.99.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorAtual)         'Currency(8)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0.99)                  'Currency(8)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0.99)                  'Currency(8)
                End If

                ' An all-blank value list is stored as a single space.
                If Trim(LocValor) = "" Then
                    LocValor = " "
                End If

                glbSQL = glbSQL & ", '" & LocValor & "'"                                                            'Char   (dsValorAtual)
                ' The monthly value of item 1017 is found through its pointer in
                ' arrayVerbaApontador.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal)  'Currency 1017 (vl1017MesMedia)
                glbSQL = glbSQL & ", '" & locValorAux5P & "'"
                glbSQL = glbSQL & ", '" & locValorAux5PC & "'"
                glbSQL = glbSQL & ", '" & locValorAux5PD & "'"

                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlBaseValorHora)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcValorInformado)
                'Se media com DSR
                If snpWorkCalculo("cdTipoMedia").Value = 1 Or snpWorkCalculo("cdTipoMedia").Value = 2 Or snpWorkCalculo("cdTipoMedia").Value = 3 Then
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcValorAuxDSR)
                Else
                    glbSQL = glbSQL & ", 0"
                End If

                glbSQL = glbSQL & ")"

                resSQL = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supModificarUmaTabela, glbPlataforma)

            End If
        End If

    End Sub

End Module
