Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Dominio
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports GP.DAO
Imports GP.VERSAO
Imports SUControls
Partial Public Class frmDORVOLIXGera
    Inherits frmBase

    ''' <summary>
    ''' Writes one line per accepted payroll row to the already-open file number PnrArqvivo.
    ''' </summary>
    Private Sub GeraProventos(ByVal PcdMatricula As Object, ByVal PsqContrato As Object, ByVal PnrAto As String, ByVal PnrArqvivo As Short)

        Dim Lci As Short
        Dim Lcin As String
        Dim Lck As Double

        Lcin = "IN(0,"
        pnlAviso.Caption = "Aguarde... Gerando Proventos."

        '    Obter as verbas validas
        '    -----------------------
        glbSQL = "SELECT * FROM DORVOLIXVerbas"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbReadOnly, glbPlataforma, snpFicha) Then Exit Sub
        Do While Not snpFicha.EOF
            Lcin = Lcin & (snpFicha("cdverba").Value & ",")
            snpFicha.MoveNext()
        Loop
        snpFicha.Close()
        ' Drops the trailing comma. The leading 0 keeps the list valid when DORVOLIXVerbas is empty,
        ' giving "IN(0)".
        Lcin = Mid(Lcin, 1, Len6(Lcin) - 1) & ")"

        Lci = 0
        Lck = 0
        '    Verificar se existe algum processamento do mes selecionado
        '    ----------------------------------------------------------
        glbSQL = " SELECT FichaFinanceira.*,Verba.tpCategoria,Verba.dsVerba from FichaFinanceira,Verba "
        glbSQL = glbSQL & (" where FichaFinanceira.cdmatricula = " & PcdMatricula)
        glbSQL = glbSQL & (" and   FichaFinanceira.sqcontrato = " & PsqContrato)

        '    Se a monografia for MENSAL gerar somente o mes selecionado.
        '    --------------------------------------------------------------
        '    Caso contrario gerar todo o periodo de selecao.
        '    Caso seja rescisao gerar somente com tipo calculo 'R'
        '    ----------------------------------------
        If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
            ' Dates go into #mm/dd/yyyy# literals. For a single month, dtCompetencia must equal
            ' dtDe exactly.
            glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        Else
            '        Para a formatacao periodo para conversao
            glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia = #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
        End If

        ' snpProcesso must already be positioned on this contract's row, because it is read here
        ' and again when building the key.
        If IsDate6(snpProcesso("dtRescisao").Value) Then
            If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
                ' A multi-month range with a termination accepts both types. The per-month check
                ' below keeps one type per month.
                glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo IN(1,9) "
            ElseIf Format6(snpProcesso("dtRescisao").Value, "yyyy/mm", 0, 0) = Format6(dadosSelecaoFuncionario.dtDe, "yyyy/mm", 0, 0) Then
                '        Se a rescisao for menor ou igual a data de para, considera como
                '        calculo de resicao, caso contrario como mensal
                '        ----------------------------------------------
                glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo = 1 "
            Else
                glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo = 9 "
            End If
        Else
            glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo = 9 "
        End If

        glbSQL = glbSQL & " and sqHabilitacao > 0 "
        glbSQL = glbSQL & " and   FichaFinanceira.cdVerba " & Lcin
        glbSQL = glbSQL & " and   Verba.cdVerba = FichaFinanceira.cdVerba"

        ' tpCalculo DESC puts type 9 ahead of 1 within a month, so when both types are present the
        ' type 9 rows are the ones kept.
        glbSQL = glbSQL & " ORDER BY FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo DESC, FichaFinanceira.cdVerba,tpCategoria "

        '    Abrir tabela de processamentos do funcionario
        '    ---------------------------------------------
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbReadOnly, glbPlataforma, snpFicha) Then Exit Sub
        If Not snpFicha.EOF Then
            locdtControle = snpFicha("DtCompetencia").Value
        End If

        Do While Not snpFicha.EOF
            If locdtControle = snpFicha("DtCompetencia").Value Then
                ' Lci holds the previous row's calculation type. Within one month only rows of the
                ' first type read are written, and skipped rows do not advance the sequence.
                If (Lci <> snpFicha("tpCalculo").Value) And Lci <> 0 Then
                    '            Se o tipo de processamento (mensal ou resisao) mudar no mesmo
                    '            mes nao entrar
                    GoTo Proximo
                End If
            Else
                ' The sequence number restarts at 1 for each new competência.
                Lck = 0
                locdtControle = snpFicha("DtCompetencia").Value
            End If

            Lci = snpFicha("tpCalculo").Value

            Lck = Lck + 1

            locRegistro = Trim(PnrAto) & Space(16 - Len6(Trim(PnrAto)))


            ' Registration followed by a two-digit contract number, for example 1234 and contract
            ' 5 give "123405".
            glbItemSelect = Trim(CStr(snpProcesso("cdMatricula").Value) & Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0))
            locRegistro = locRegistro & (glbItemSelect & Space(16 - Len6(glbItemSelect)))

            '    Competencia
            '    -----------
            locRegistro = locRegistro & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0)


            '    Verificar se a verba eh calculo do salario, se eh devera ser informada
            '    para o simulador em outro local
            '    ------------------------------------------------------------------
            glbSQL = "SELECT inSalario From DORVOLIXVerbas"
            glbSQL = glbSQL & (" Where cdVerba = " & snpFicha("cdverba").Value)
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbReadOnly, glbPlataforma, snpWork)
            Dim ehsalario As Boolean
            If Not snpWork.EOF Then
                ' A yes/no field stores True as -1.
                ehsalario = (snpWork("inSalario").Value = -1)
            Else
                ehsalario = False
            End If
            snpWork.Close()

            If ehsalario Then
                '        Tipo de Registro (03 - salario)
                '        -------------------------------
                locRegistro = locRegistro & "03"
            ElseIf snpFicha("TpCategoria").Value = "P" Then
                '   Proventos
                '        Tipo de Registro (01 - proventos)
                '        -------------------------------
                locRegistro = locRegistro & "01"
            Else
                '        Tipo de Registro (02 - Descontos)
                '        -------------------------------
                locRegistro = locRegistro & "02"
            End If

            '    Sequencia
            '    ---------
            locRegistro = locRegistro & Format6(Lck, "000", 0, 0)

            '    Verba
            '    -----
            locRegistro = locRegistro & Format6(snpFicha("cdverba").Value, "0000", 0, 0)

            '    Descricao
            '    ---------
            locRegistro = locRegistro & Trim(snpFicha("dsVerba").Value) & Space(100 - Len6(Trim(snpFicha("dsVerba").Value)))

            '    Brancos
            '    -------
            locRegistro = locRegistro & Space(255)

            '    Valor
            '    -----
            locRegistro = locRegistro & Format6(Format6((snpFicha("VlMensal").Value * 100), "000000000000000", 0, 0), "@@@@@@@@@@@@@.@@", 0, 0)

            ' Each record is made of the act (16), the key (16), yyyymm, the type (2), the
            ' sequence (3), the item code (4), the description (100), 255 blanks and the value.
            ' The value is in cents with a dot before the last two digits, so 1234.5 becomes
            ' "0000000001234.50".
            FilePrintLine6(PnrArqvivo, locRegistro)
Proximo:
            snpFicha.MoveNext()
        Loop
        snpFicha.Close()

        ' Lck restarts each month, so this is the count for the last month read, or 0 when no row
        ' matched.
        locTotalGerado = Lck

    End Sub


End Class
