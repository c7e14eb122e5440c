' Helpers for the clrVerba controller: they turn codes into readable labels, propose a free verba
' code, and work out where the current verba falls in the calculation order. Most lookups run a
' one-row read-only query through supCreateRecordset and fall back to an empty string or 0 when
' the query fails or finds no row. sequencia writes its proposal into mskcdVerba.Text.
' Sequencia_Calculo_Work reads that same field to locate the current verba in arrayVerbaSequencia
' through arrayVerbaApontador, and may renumber other entries. It depends on locInclusao to tell
' inserting from editing, and it sets locAtualiza when it renumbers.
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrVerba
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Maps a two-letter launch-type code to its "code - description" label by exact string match
    ''' against a fixed list.
    ''' </summary>
    Private Function Pesquisa_Descricao_Lancamento(ByVal PLancamento) As String
        ' Codes not in the list return this empty string.
        Pesquisa_Descricao_Lancamento = ""
        Select Case PLancamento
            Case "VM"
                Pesquisa_Descricao_Lancamento = "VM - Valor Mensal"
            Case "ZP"
                Pesquisa_Descricao_Lancamento = "ZP - Zera Positivo"
            Case "ZN"
                Pesquisa_Descricao_Lancamento = "ZN - Zera Negativo"
            Case "VB"
                Pesquisa_Descricao_Lancamento = "VB - Valor Base"
            Case "VI"
                Pesquisa_Descricao_Lancamento = "VI - Valor Integral"
            Case "VL"
                Pesquisa_Descricao_Lancamento = "VL - Valor Lançado"
            Case "IE"
                Pesquisa_Descricao_Lancamento = "IE - Indicador Econômico"
            Case "HC"
                Pesquisa_Descricao_Lancamento = "HC - Horas Calendário"
            Case "FT"
                Pesquisa_Descricao_Lancamento = "FT - Faixa de Tempo"
            Case "FC"
                Pesquisa_Descricao_Lancamento = "FC - Faixa de Comparação"
            Case "CT"
                Pesquisa_Descricao_Lancamento = "CT - Constante de Cálculo"
            Case "CP"
                Pesquisa_Descricao_Lancamento = "CP - Controle Positivo"
            Case "CN"
                Pesquisa_Descricao_Lancamento = "CN - Controle Negativo"
            Case "CA"
                Pesquisa_Descricao_Lancamento = "CA - Cadastro Funcionário"
            Case "MC"
                Pesquisa_Descricao_Lancamento = "MC - Memória de Cálculo"
            Case "QD"
                Pesquisa_Descricao_Lancamento = "QD - Dependentes"
            Case "AR"
                Pesquisa_Descricao_Lancamento = "AR - Arredondamento"
            Case "IR"
                Pesquisa_Descricao_Lancamento = "IR - Imposto de Renda"
            Case "OV"
                Pesquisa_Descricao_Lancamento = "OV - Outras Variáveis"
            Case "IF"
                Pesquisa_Descricao_Lancamento = "IF - INSS Funcionário"
            Case "II"
                Pesquisa_Descricao_Lancamento = "II - INSS IR"
            Case "QI"
                Pesquisa_Descricao_Lancamento = "QI - Qtde. Integral"
            Case "QM"
                Pesquisa_Descricao_Lancamento = "QM - Qtde. Mensal"
            Case "HI"
                Pesquisa_Descricao_Lancamento = "HI - Qtde. Integral"
            Case "HM"
                Pesquisa_Descricao_Lancamento = "HM - Qtde. Mensal"
            Case "ZN"
                Pesquisa_Descricao_Lancamento = "ZN - Zera Etapa Negativo"
            Case "FI"
                Pesquisa_Descricao_Lancamento = "FI - Filtro"
            Case "TR"
                Pesquisa_Descricao_Lancamento = "TR - Trunca Resultado"
            Case "VC"
                Pesquisa_Descricao_Lancamento = "VC - Valor Movimento"
            Case "VA"
                Pesquisa_Descricao_Lancamento = "VA - Valor Acumulado"
        End Select
    End Function

    Private Function Pesquisa_FaixaCalculo(ByVal PParametro) As String
        Dim vsSQL As String, vRs As DAORecordset
        ' Val reads only the leading numeric part, so "12A" becomes 12, and empty or non-numeric
        ' input becomes 0. The SQL therefore always receives a plain number.
        vsSQL = "SELECT dsFaixa from FaixaCalculo where cdFaixa = " & Val(Convert.ToString(PParametro))
        Pesquisa_FaixaCalculo = ""
        ' The recordset is read and closed only when supCreateRecordset returns 0. Otherwise the
        ' result stays "".
        If supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optRecordsetSomenteLeitura, glbPlataforma, vRs) = 0 Then
            If vRs.EOF = False Then
                ' Only the first matching row is used.
                Pesquisa_FaixaCalculo = vRs("dsFaixa").Value
            End If
            vRs.Close()
        End If
    End Function

    Private Function Pesquisa_FaixaTempo(ByVal PParametro) As String
        Dim vsSQL As String, vRs As DAORecordset
        ' Same pattern as Pesquisa_FaixaCalculo, but against FaixaTempo.
        vsSQL = "SELECT dsFaixa from FaixaTempo where cdFaixa = " & Val(Convert.ToString(PParametro))
        Pesquisa_FaixaTempo = ""
        If supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optRecordsetSomenteLeitura, glbPlataforma, vRs) = 0 Then
            If vRs.EOF = False Then
                Pesquisa_FaixaTempo = vRs("dsFaixa").Value
            End If
            vRs.Close()
        End If
    End Function

    ''' <summary>
    ''' Declared without an As clause, so it returns Object holding either "" or the DsFiltro value.
    ''' </summary>
    Private Function Pesquisa_Filtro(ByVal PParametro)
        Dim vsSQL As String, vRs As DAORecordset
        vsSQL = "SELECT * from Filtro where cdFiltro = " & Val(Convert.ToString(PParametro))
        Pesquisa_Filtro = ""
        If supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optRecordsetSomenteLeitura, glbPlataforma, vRs) = 0 Then
            If vRs.EOF = False Then
                Pesquisa_Filtro = vRs("DsFiltro").Value
            End If
            vRs.Close()
        End If
    End Function

    ''' <summary>
    ''' POpcao selects the returned column: "V" gives the incidence's cdVerba, and any other value
    ''' gives dsIncidencia.
    ''' </summary>
    Private Function Pesquisa_Incidencia(ByVal PIncidencia As Object, ByVal POpcao As String) As String
        Dim vsSQL As String, vRs As DAORecordset
        vsSQL = "SELECT * " & _
                "FROM IncidenciaCalculo " & _
                "where cdIncidencia = " & Val(Convert.ToString(PIncidencia))
        Pesquisa_Incidencia = ""
        If supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optRecordsetSomenteLeitura, glbPlataforma, vRs) = 0 Then
            If vRs.EOF = False Then
                If POpcao = "V" Then
                    Pesquisa_Incidencia = vRs("cdVerba").Value
                Else
                    Pesquisa_Incidencia = vRs("dsIncidencia").Value
                End If
            End If
            vRs.Close()
        End If
    End Function

    Private Function Pesquisa_IndicadorEconomico(ByVal PParametro) As String
        Dim vsSQL As String, vRs As DAORecordset
        vsSQL = "SELECT dsIndicador from IndicadorEconomico where cdIndicador = " & Val(Convert.ToString(PParametro))
        Pesquisa_IndicadorEconomico = ""
        ' Uses the glbDatabase/glbDataBaseODBC connection rather than the Empresa pair, as
        ' TipoCalculo, TipoProcesso and VariaveisFormula also do.
        If supCreateRecordset(vsSQL, 0, glbDatabase, glbDataBaseODBC, optRecordsetSomenteLeitura, glbPlataforma, vRs) = 0 Then
            If vRs.EOF = False Then
                Pesquisa_IndicadorEconomico = vRs("DsIndicador").Value
            End If
            vRs.Close()
        End If
    End Function

    Private Function Pesquisa_InstalacaoDependente(ByVal PParametro) As String
        Dim vsSQL As String, vRs As DAORecordset
        ' The join means an abbreviation comes back only when the verba has a row in
        ' InstalacaoDependente. A verba without one yields "".
        vsSQL = "Select Verba.cdVerba, Verba.dsAbreviada" & _
                " from InstalacaoDependente, verba"
        vsSQL = vsSQL + " where InstalacaoDependente.cdVerba = verba.cdVerba" & _
                      " and InstalacaoDependente.cdVerba = " & Val(Convert.ToString(PParametro))
        Pesquisa_InstalacaoDependente = ""
        If supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optRecordsetSomenteLeitura, glbPlataforma, vRs) = 0 Then
            If vRs.EOF = False Then
                Pesquisa_InstalacaoDependente = vRs("DsAbreviada").Value
            End If
            vRs.Close()
        End If
    End Function

    Private Function Pesquisa_TipoCalculo(ByVal PTipoCalculo) As String
        Dim vsSQL As String, vRs As DAORecordset
        vsSQL = "SELECT dsTipoCalculo " & _
                "FROM TipoCalculo " & _
                "where cdTipoCalculo = " & Val(Convert.ToString(PTipoCalculo))

        Pesquisa_TipoCalculo = ""

        If supCreateRecordset(vsSQL, 0, glbDatabase, glbDataBaseODBC, optRecordsetSomenteLeitura, glbPlataforma, vRs) = 0 Then
            If vRs.EOF = False Then
                Pesquisa_TipoCalculo = vRs("dsTipoCalculo").Value
            End If
            vRs.Close()
        End If

        Exit Function
    End Function

    Private Function Pesquisa_TipoProcesso(ByVal PTipoProcesso) As String
        Dim vsSQL As String, vRs As DAORecordset
        vsSQL = "SELECT dsTipoProcesso " & _
                "FROM TipoProcesso " & _
                "where cdTipoProcesso = " & Val(Convert.ToString(PTipoProcesso))
        Pesquisa_TipoProcesso = ""
        If supCreateRecordset(vsSQL, 0, glbDatabase, glbDataBaseODBC, optRecordsetSomenteLeitura, glbPlataforma, vRs) = 0 Then
            If vRs.EOF = False Then
                Pesquisa_TipoProcesso = vRs("dsTipoProcesso").Value
            End If
            vRs.Close()
        End If
    End Function

    Private Function Pesquisa_Verba(ByVal PParametro) As String
        Dim vsSQL As String, vRs As DAORecordset
        ' tpCategoria is fetched, but only dsAbreviada is returned.
        vsSQL = "SELECT dsAbreviada,tpCategoria from verba where cdVerba = " & Val(Convert.ToString(PParametro))
        Pesquisa_Verba = ""
        If supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optRecordsetSomenteLeitura, glbPlataforma, vRs) = 0 Then
            If vRs.EOF = False Then
                Pesquisa_Verba = vRs("DsAbreviada").Value
            End If
            vRs.Close()
        End If
    End Function

    ''' <summary>
    ''' Acts as a flag. It stays 0 when no IncidenciaCalculo row uses the verba. When one exists, it
    ''' gets True, which converts to -1 as a Short.
    ''' </summary>
    Private Function PesquisaIncidenciaVerba(ByVal PVerba) As Short
        Dim vsSQL As String, vRs As DAORecordset
        vsSQL = "SELECT cdVerba from IncidenciaCalculo where cdVerba = " & Val(Convert.ToString(PVerba))
        PesquisaIncidenciaVerba = 0
        If supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optRecordsetSomenteLeitura, glbPlataforma, vRs) = 0 Then
            If vRs.EOF = False Then
                PesquisaIncidenciaVerba = True
            End If
            vRs.Close()
        End If
    End Function

    Private Function PesquisaVariaveisFormula(ByVal PParametro, ByVal PTipo) As String
        Dim vsSQL As String, vRs As DAORecordset
        vsSQL = "SELECT dsCampo " & _
                "from VariaveisFormula " & _
                "where cdCampo = " & Val(Convert.ToString(PParametro))
        PesquisaVariaveisFormula = ""
        ' "OV" restricts the lookup to rows with nmBanco 'OV'. Any other type looks up Funcionario
        ' fields outside the 'GP' bank.
        If PTipo = "OV" Then
            vsSQL = vsSQL + " and nmBanco = 'OV'"
        Else
            vsSQL = vsSQL + " and nmBanco <> 'GP' and nmTabela = 'Funcionario'"
        End If
        If supCreateRecordset(vsSQL, 0, glbDatabase, glbDataBaseODBC, optRecordsetSomenteLeitura, glbPlataforma, vRs) = 0 Then
            If vRs.EOF = False Then
                PesquisaVariaveisFormula = vRs("dsCampo").Value
            End If
            vRs.Close()
        End If
    End Function

    ''' <summary>
    ''' Proposes the lowest unused verba code and writes it to mskcdVerba.Text.
    ''' </summary>
    Private Sub sequencia()
        Dim vRs As DAORecordset

        Dim vsSQL As String

        ' This branch yields 1 when code 1 is free but other verbas exist.
        vsSQL = " SELECT 1 AS UltimoCod FROM Verba WHERE NOT EXISTS (SELECT 1 FROM Verba WHERE cdVerba = 1)"
        vsSQL = vsSQL & " Union"
        ' Takes each code whose successor is missing and adds one. For example, codes 1,2,3,5 give
        ' candidates 4 and 6, and MIN picks 4. Codes 2,3 give 1 from the first branch and 4 from
        ' this one, and the ascending sort makes the first row 1.
        vsSQL = vsSQL & " SELECT MIN(cdVerba)+1 as UltimoCod"
        vsSQL = vsSQL & " FROM Verba TP1"
        vsSQL = vsSQL & " WHERE Not Exists (SELECT 1 FROM Verba TP2"
        vsSQL = vsSQL & " WHERE (TP1.cdVerba +1) = TP2.cdVerba )"
        vsSQL = vsSQL & " ORDER BY UltimoCod ASC"

        If supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optRecordsetSomenteLeitura, glbPlataforma, vRs) = 0 Then
            If vRs.EOF = False Then
                ' Proposals above 999 are clamped to 999.
                If vRs("UltimoCod").Value <= 999 Then
                    mskcdVerba.Text = vRs("UltimoCod").Value
                Else
                    mskcdVerba.Text = 999
                End If
            Else
                ' No rows at all falls back to code 1.
                mskcdVerba.Text = 1
            End If
            vRs.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns the calculation sequence for the verba in mskcdVerba.Text. The result places it
    ''' after every verba its formula references. When a new slot is needed, it first opens that
    ''' slot by shifting later entries.
    ''' </summary>
    Private Function Sequencia_Calculo_Work(ByVal PVerba As Short, ByVal PFormula As Short) As Short
        Dim vsFormula As String = ""
        Dim vsVariavel As String = ""
        Dim viApontador As Short
        Dim viMaior_sequencia As Short
        Dim viNova_sequencia As Short

        ' With no formula there are no dependencies. An insert takes whatever Maior_Sequencia_Work
        ' returns, and an edit keeps the existing sequence without shifting anything.
        If (PFormula = 0) Then
            If (locInclusao <> 0) Then
                viNova_sequencia = Maior_Sequencia_Work()
            Else
                Sequencia_Calculo_Work = arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).SqCalculo
                Exit Function
            End If
        Else
            vsFormula = arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).dsFormula

            ' "& #" is handled as a formula with no terms. Any other formula has its first four
            ' characters dropped before parsing.
            If (vsFormula <> "& #") Then
                vsFormula = Mid(vsFormula, 5)
            Else
                vsFormula = ""
            End If

            viMaior_sequencia = 0
            While (vsFormula <> "")
                ' Each term is read as 8 characters: a 2-letter type, a 4-digit verba code, and a
                ' 2-character suffix. For example, "VM012300" is type VM, verba 123, suffix "00".
                vsVariavel = Mid(LTrim(vsFormula), 1, 8)
                viApontador = 0
                ' Only terms ending in "00" are considered. Among those, only the types listed
                ' below set a verba code, so other types leave viApontador at 0 and are ignored.
                If (Mid(vsVariavel, 7, 2) = "00") Then
                    Select Case Mid(vsVariavel, 1, 2)
                        Case "VM"
                            viApontador = CShort(Mid(vsVariavel, 3, 4))

                        Case "ZP"
                            viApontador = CShort(Mid(vsVariavel, 3, 4))

                        Case "ZN"
                            viApontador = CShort(Mid(vsVariavel, 3, 4))

                        Case "VB"
                            viApontador = CShort(Mid(vsVariavel, 3, 4))

                        Case "VI"
                            viApontador = CShort(Mid(vsVariavel, 3, 4))

                        Case "VL"
                            viApontador = CShort(Mid(vsVariavel, 3, 4))

                        Case "QI"
                            viApontador = CShort(Mid(vsVariavel, 3, 4))

                        Case "QM"
                            viApontador = CShort(Mid(vsVariavel, 3, 4))

                        Case "HI"
                            viApontador = CShort(Mid(vsVariavel, 3, 4))

                        Case "HM"
                            viApontador = CShort(Mid(vsVariavel, 3, 4))

                        Case "CP"
                            viApontador = CShort(Mid(vsVariavel, 3, 4))

                        Case "CN"
                            viApontador = CShort(Mid(vsVariavel, 3, 4))
                    End Select
                    ' Tracks the highest SqCalculo among the referenced verbas. Each code is
                    ' resolved to its slot through arrayVerbaApontador.
                    If (((viApontador > 0) _
                                AndAlso (viMaior_sequencia < arrayVerbaSequencia(arrayVerbaApontador(viApontador).Apontador).SqCalculo))) Then
                        viMaior_sequencia = arrayVerbaSequencia(arrayVerbaApontador(viApontador).Apontador).SqCalculo
                    End If
                End If
                ' Skips the 8-character term and then the separator. For example, with " +
                ' VB004500 #", the first two characters trim to "+", so Mid(...,4) leaves
                ' "VB004500 #". A remainder that trims to "#" ends the loop.
                vsFormula = Mid(LTrim(vsFormula), 9)
                If (Trim(vsFormula) = "#") Then
                    vsFormula = ""
                ElseIf (Trim(Mid(vsFormula, 1, 2)) = "&") Then
                    vsFormula = Mid(vsFormula, 6)
                Else
                    vsFormula = Mid(vsFormula, 4)
                End If
            End While
            ' No referenced verba had a positive sequence, so the result follows the same
            ' insert/edit rule as the no-formula case.
            If (viMaior_sequencia = 0) Then
                If (locInclusao = True) Then
                    viNova_sequencia = Maior_Sequencia_Work()
                Else
                    Sequencia_Calculo_Work = arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).SqCalculo
                    Exit Function
                End If
            ElseIf (arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).SqCalculo > viMaior_sequencia) Then
                Sequencia_Calculo_Work = arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).SqCalculo
                Exit Function
            Else
                ' Places the verba right after its latest dependency. For example, dependencies at
                ' 7 and 12 with a current sequence of 10 give 13.
                viNova_sequencia = (viMaior_sequencia + 1)
            End If
        End If

        ' The returned value is set before the shift, and the loop below vacates that slot.
        Sequencia_Calculo_Work = viNova_sequencia
        ' Every entry from index 1 up to the UBound6 bound whose sequence is at or above the new
        ' value moves up by one. For example, with a new value of 13, entries at 13 and 14 become
        ' 14 and 15. Each moved entry is flagged in inMovimentou, and locAtualiza is raised so the
        ' changes can be persisted.
        For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            If (arrayVerbaSequencia(x).SqCalculo >= viNova_sequencia) Then
                arrayVerbaSequencia(x).SqCalculo += 1
                arrayVerbaSequencia(x).inMovimentou = True
                locAtualiza = True
            End If

        Next
    End Function

End Class
