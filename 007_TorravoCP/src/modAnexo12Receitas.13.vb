' Builds the global container glfDespesaTotaisComSaudeExecutadas, which holds the rows of Quadro
' 9, by recreating it on each call and filling it top to bottom. The first eight rows each add the
' record at the same position in glfDespesaSubfuncao and in
' glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo, so both of those globals must be filled
' beforehand. A ninth row comes from a database query over a temporary expense table, filtered by
' the globals glfnrMesFinal, glbExercicio, glbidUtilizaAplicacao and glfGrupoUnidadeGestora. A
' tenth row subtracts the ninth row from the eighth. Each row also gets percentage columns over
' vlOrcadoAtualizado, and for XML or IA generation the finished container is passed to
' subGerarContainer_Quadro9.
Imports SULibrary.clsSU
Imports SULibrary.modSULIB
Imports SULibrary.modApp
Imports CP.Geral.Dominio.Anexo12
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo12Receitas
    ''' <summary>
    ''' Rebuilds glfDespesaTotaisComSaudeExecutadas from scratch and leaves it holding up to ten
    ''' rows, numbered 1 to 10 in nrLinha. It returns nothing. If the temporary table cannot be
    ''' created it stops after eight rows. Any exception is caught and shown as a message, so
    ''' callers never see it raised.
    ''' </summary>
    Private Sub subAlimentaContainerDespesasTotaisSaudeExecutadasRecPropriosTransferidosOutrosEntes_Quadro9()
        ' Every failure below ends in the Catch block. Rows inserted before the failure stay in
        ' the container, because nothing is rolled back.
        Try
            ' Running row number written into nrLinha. It is raised by one before each Insert, so
            ' the rows are numbered 1, 2, 3 and so on in the order they are built.
            Dim iLinha As Short
            ' Holds the single row of sums returned by the query that feeds the ninth row.
            Dim csaude As SULibrary.clsContainer
            ' SQL text built piece by piece for that query and passed to
            ' modContainer.CarregaSQL_Mvto.
            Dim strSQL As String


            ' SOMATORIO DAS ACÕES E SERVICOS PUBLICOS DE SAMUDE
            ' ======================================================
            glfDespesaTotaisComSaudeExecutadas = New SULibrary.clsContainer

            ' Defines the 14 columns of the container. Every row below writes into them by name
            ' through FieldByName, so renaming a field here means renaming it in every assignment,
            ' and also wherever the container is read later.
            glfDespesaTotaisComSaudeExecutadas.AddField("Nrlinha", SULibrary.enuContainerDataType.cteINTEGER)
            glfDespesaTotaisComSaudeExecutadas.AddField("idGrupo", SULibrary.enuContainerDataType.cteINTEGER)
            glfDespesaTotaisComSaudeExecutadas.AddField("idTitulo", SULibrary.enuContainerDataType.cteBOOLEAN)
            glfDespesaTotaisComSaudeExecutadas.AddField("idTotalGeral", SULibrary.enuContainerDataType.cteBOOLEAN)
            glfDespesaTotaisComSaudeExecutadas.AddField("dsLinha", SULibrary.enuContainerDataType.cteSTRING)
            ' vlOrcado is copied or summed but never used as a divisor. All three percentages
            ' divide by vlOrcadoAtualizado.
            glfDespesaTotaisComSaudeExecutadas.AddField("vlOrcado", SULibrary.enuContainerDataType.cteCURRENCY)

            glfDespesaTotaisComSaudeExecutadas.AddField("vlOrcadoAtualizado", SULibrary.enuContainerDataType.cteCURRENCY)
            glfDespesaTotaisComSaudeExecutadas.AddField("vlDespesaEmpenhada_l", SULibrary.enuContainerDataType.cteCURRENCY)
            ' Percl, Percm and PercDespPaga are declared as currency columns even though they hold
            ' percentages, so they carry whatever precision the currency type keeps.
            glfDespesaTotaisComSaudeExecutadas.AddField("Percl", SULibrary.enuContainerDataType.cteCURRENCY)
            glfDespesaTotaisComSaudeExecutadas.AddField("vlDespesaLiquidada_m", SULibrary.enuContainerDataType.cteCURRENCY)
            glfDespesaTotaisComSaudeExecutadas.AddField("Percm", SULibrary.enuContainerDataType.cteCURRENCY)
            glfDespesaTotaisComSaudeExecutadas.AddField("vlDespesaPaga", SULibrary.enuContainerDataType.cteCURRENCY)
            glfDespesaTotaisComSaudeExecutadas.AddField("PercDespPaga", SULibrary.enuContainerDataType.cteCURRENCY)
            glfDespesaTotaisComSaudeExecutadas.AddField("vlInscricaoRP", SULibrary.enuContainerDataType.cteCURRENCY)

            ' Starts from an empty record set, so the first Insert becomes row 1 and the running
            ' iLinha matches each row's position.
            glfDespesaTotaisComSaudeExecutadas.DeleteAll()

            ' Resets the counter and moves it to 1 for the first row.
            iLinha = 0
            iLinha = iLinha + 1
            ' Insert appends a record, and the code relies on it becoming the current record.
            ' Every FieldByName write up to the next Insert lands on this row.
            glfDespesaTotaisComSaudeExecutadas.Insert()
            glfDespesaTotaisComSaudeExecutadas.FieldByName("nrLinha").AsInteger = iLinha
            ' Every row in this method gets the same idTitulo and idGrupo values. Only nrLinha,
            ' dsLinha and the amounts tell the rows apart.
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idTitulo").AsInteger = -1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idGrupo").AsInteger = 1
            ' The label's formula names the two lines being added. The sums below are what
            ' actually produce them.
            glfDespesaTotaisComSaudeExecutadas.FieldByName("dsLinha").AsString = "ATENÇÃO BÁSICA (XL) = (IV + XXXII)"

            ' Moves both source containers to the same record position before reading, so each
            ' amount below is record 1 of one plus record 1 of the other. The eight summary rows
            ' read positions 1, 4, 7, 10, 13, 16, 19 and 22, which means the sources must hold
            ' records at all of those positions.
            glfDespesaSubfuncao.Index = 1
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = 1
            ' Each amount column is the plain sum of the same column in both sources. For example,
            ' vlOrcado 800 plus 200 gives 1000.
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency = glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency

            '' CELULAS DA COLUNA Lm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                ' A percentage is written only when both the executed amount and
                ' vlOrcadoAtualizado are above zero. This avoids dividing by zero. When either is
                ' zero or negative, Percl is never assigned on this row.
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    ' Percl is committed amount over updated budget times 100. For example,
                    ' vlDespesaEmpenhada_l 450 and vlOrcadoAtualizado 600 give (450 / 600) * 100 =
                    ' 75.
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percl").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Nm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    ' Same rule for the liquidated amount. For example, 300 over 600 gives Percm
                    ' 50.
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percm").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Om 
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    ' Same rule for the paid amount. For example, 150 over 600 gives PercDespPaga
                    ' 25.
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("PercDespPaga").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            ' Second row, built with exactly the same steps as the first but from source position
            ' 4.
            iLinha = iLinha + 1
            glfDespesaTotaisComSaudeExecutadas.Insert()
            glfDespesaTotaisComSaudeExecutadas.FieldByName("nrLinha").AsInteger = iLinha
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idTitulo").AsInteger = -1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idGrupo").AsInteger = 1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("dsLinha").AsString = "ASSISTÊNCIA HOSPITALAR E AMBULATORIAL (XLI) = (V + XXXIII)"

            ' Position 4 in both sources feeds this row. Following the pattern, row k reads
            ' position 1 + 3 × (k − 1), so row 2 reads 4.
            glfDespesaSubfuncao.Index = 4
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = 4
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency
            ' The sum for vlInscricaoRP is taken from the same positioned records as the other
            ' amounts of this row.
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency = glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency = glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency

            '' CELULAS DA COLUNA Lm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percl").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Nm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percm").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Om
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("PercDespPaga").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            ' Third row, read from source position 7.
            iLinha = iLinha + 1
            glfDespesaTotaisComSaudeExecutadas.Insert()
            glfDespesaTotaisComSaudeExecutadas.FieldByName("nrLinha").AsInteger = iLinha
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idTitulo").AsInteger = -1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idGrupo").AsInteger = 1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("dsLinha").AsString = "SUPORTE PROFILÁTICO E TERAPÊUTICO (XLII) = (VI + XXXIV)"

            ' Both sources move together to position 7. Moving only one of them would add amounts
            ' from different records.
            glfDespesaSubfuncao.Index = 7
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = 7
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency = glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency

            '' CELULAS DA COLUNA Lm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percl").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Nm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percm").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Om
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("PercDespPaga").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If


            ' Fourth row, read from source position 10.
            iLinha = iLinha + 1
            glfDespesaTotaisComSaudeExecutadas.Insert()
            glfDespesaTotaisComSaudeExecutadas.FieldByName("nrLinha").AsInteger = iLinha
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idTitulo").AsInteger = -1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idGrupo").AsInteger = 1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("dsLinha").AsString = "VIGILÂNCIA SANITÁRIA (XLIII) = (VII + XXXV)"

            ' Position 10 of both sources supplies this row's amounts.
            glfDespesaSubfuncao.Index = 10
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = 10
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency = glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency

            '' CELULAS DA COLUNA Lm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percl").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Nm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percm").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Om
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("PercDespPaga").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If


            ' Fifth row, read from source position 13.
            iLinha = iLinha + 1
            glfDespesaTotaisComSaudeExecutadas.Insert()
            glfDespesaTotaisComSaudeExecutadas.FieldByName("nrLinha").AsInteger = iLinha
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idTitulo").AsInteger = -1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idGrupo").AsInteger = 1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("dsLinha").AsString = "VIGILÂNCIA EPIDEMIOLÓGICA (XLIV) = (VIII + XXXVI)"

            ' Position 13 of both sources supplies this row's amounts.
            glfDespesaSubfuncao.Index = 13
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = 13
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency = glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency

            '' CELULAS DA COLUNA Lm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percl").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Nm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percm").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Om
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("PercDespPaga").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If


            ' Sixth row, read from source position 16.
            iLinha = iLinha + 1
            glfDespesaTotaisComSaudeExecutadas.Insert()
            glfDespesaTotaisComSaudeExecutadas.FieldByName("nrLinha").AsInteger = iLinha
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idTitulo").AsInteger = -1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idGrupo").AsInteger = 1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("dsLinha").AsString = "ALIMENTAÇÃO E NUTRIÇÃO (XLV) = (XIX + XXXVII)"

            ' Position 16 of both sources supplies this row's amounts.
            glfDespesaSubfuncao.Index = 16
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = 16
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency = glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency

            '' CELULAS DA COLUNA Lm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percl").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Nm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percm").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Om
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("PercDespPaga").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            ' Seventh row. Its label names a single line rather than a sum, but its values are
            ' still the sum of both sources at position 19.
            iLinha = iLinha + 1
            glfDespesaTotaisComSaudeExecutadas.Insert()
            glfDespesaTotaisComSaudeExecutadas.FieldByName("nrLinha").AsInteger = iLinha
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idTitulo").AsInteger = -1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idGrupo").AsInteger = 1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("dsLinha").AsString = "OUTRAS SUBFUNÇÕES (X)"

            ' Position 19 of both sources supplies this row's amounts.
            glfDespesaSubfuncao.Index = 19
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = 19
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency = glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency

            '' CELULAS DA COLUNA Lm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percl").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Nm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percm").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Om
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("PercDespPaga").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            ' Eighth row. Its amounts are captured below as the minuend of the tenth row, so it
            ' must be built before that capture.
            iLinha = iLinha + 1
            glfDespesaTotaisComSaudeExecutadas.Insert()
            glfDespesaTotaisComSaudeExecutadas.FieldByName("nrLinha").AsInteger = iLinha
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idTitulo").AsInteger = -1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idGrupo").AsInteger = 1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("dsLinha").AsString = "TOTAL DAS DESPESAS COM SAÚDE (XLVII) = (XI + XXXIX)"

            ' Position 22 is the last source position read. The row built from it holds the total
            ' that the tenth row subtracts from.
            glfDespesaSubfuncao.Index = 22
            glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.Index = 22
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlOrcadoAtualizado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaEmpenhada_l").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaLiquidada_m").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlDespesaPaga").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency = glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency + glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo.FieldByName("vlInscricaoRP").AsCurrency

            '' CELULAS DA COLUNA Lm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percl").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Nm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percm").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Om
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("PercDespPaga").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            ' These locals keep the eighth row's amounts. The current record will move to new rows
            ' after the next Insert, so the values must be read now.
            Dim vlDespesaEmpenhada_l As Decimal
            Dim vlDespesaLiquidada_m As Decimal
            Dim vlDespesaPaga As Decimal
            Dim vlOrcadoAtualizado As Decimal
            Dim vlOrcado As Decimal
            Dim vlInscricaoRP As Decimal

            ' Reads from the current record, which is still the eighth row at this point. Moving
            ' these reads after the next Insert would capture the ninth row instead.
            vlDespesaEmpenhada_l = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency
            vlDespesaLiquidada_m = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency
            vlDespesaPaga = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency

            vlDespesaPaga = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency
            ' vlOrcadoAtualizado and vlOrcado are taken from the same eighth row as the executed
            ' amounts.
            vlOrcadoAtualizado = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency
            vlOrcado = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency
            vlInscricaoRP = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency

            ' Receives the name of the temporary expense table that the query reads from.
            Dim strTabelaTempDespesa As String

            ' If the temporary table cannot be set up, the method returns at once. The container
            ' keeps only the eight summary rows, and the hand-off to subGerarContainer_Quadro9 is
            ' skipped.
            If funCriaTabelaTemporariaDespesa(strTabelaTempDespesa) = False Then
                Exit Sub
            End If

            ' The outer query only renames the derived columns to the names read back from csaude:
            ' vlOrcado, vlOrcadoAtualizado, vlEmpenhado, vlLiquidado, vlPago and vlInscricaoRP.
            strSQL = "SELECT DotacaoInicial	vlOrcado "
            strSQL = strSQL & "     ,DotacaoAtualizada	vlOrcadoAtualizado "
            strSQL = strSQL & "	    ,EmpenhadoLiquido	 vlEmpenhado "
            strSQL = strSQL & "	    ,LiquidadoLiquido	vlLiquidado "
            strSQL = strSQL & "	    ,TotalPago			vlPago "
            strSQL = strSQL & "	    ,SaldoLiquidar		vlInscricaoRP "
            strSQL = strSQL & "FROM ( "
            ' The middle query derives net amounts from the raw sums of the inner query.
            ' SaldoPagar is computed here but is not selected by the outer query.
            strSQL = strSQL & "     SELECT DotacaoInicial "
            ' Updated budget is the initial budget plus the three credit types, minus reductions,
            ' plus the correction. For example, 1000 + 200 + 50 + 0 − 100 + 10 gives 1160.
            strSQL = strSQL & "	        ,(DotacaoInicial + CreditoSuplementar + CreditoEspecial + CreditoExtraOrdinario - ReducaoCreditos + CorrecaoOrcamento) DotacaoAtualizada "
            ' Net commitment is gross committed minus cancellations. For example, 500 − 20 gives
            ' 480.
            strSQL = strSQL & "         ,(EmpenhadoBruto - EmpenhadoEstorno) EmpenhadoLiquido "
            strSQL = strSQL & "	        ,LiquidadoLiquido "
            strSQL = strSQL & "	        ,TotalPago "
            ' The amount still to liquidate is net commitment minus net liquidated, and it becomes
            ' vlInscricaoRP. For example, 500 − 20 − 400 gives 80.
            strSQL = strSQL & "         ,(EmpenhadoBruto - EmpenhadoEstorno - LiquidadoLiquido) SaldoLiquidar "
            strSQL = strSQL & "	        ,(LiquidadoLiquido - TotalPago) SaldoPagar "
            strSQL = strSQL & "	    FROM ( "
            ' The inner query sums movements with no GROUP BY, so it always returns exactly one
            ' row. COALESCE turns the sums to 0 when no movement matches. The initial budget
            ' subtracts the correction here, and the middle query adds it back.
            strSQL = strSQL & "	            SELECT COALESCE(SUM(sdesp.vlOrcadoMenosEstorno - sdesp.vlCorrecaoOrcamento), 0) As DotacaoInicial "
            strSQL = strSQL & "	                ,COALESCE(SUM(sdesp.vlCreditoSuplementarMenosEstorno), 0) AS CreditoSuplementar "
            strSQL = strSQL & "                 ,COALESCE(SUM(sdesp.vlCreditoEspecialMenosEstorno), 0) AS CreditoEspecial "
            strSQL = strSQL & "                 ,COALESCE(SUM(sdesp.vlCreditoExtraordinarioMenosEstorno), 0) AS CreditoExtraordinario "
            strSQL = strSQL & "                 ,COALESCE(SUM(sdesp.vlReducaoOrcamentariaMenosEstorno), 0) ReducaoCreditos "
            strSQL = strSQL & "                 ,COALESCE(SUM(sdesp.vlCorrecaoOrcamento), 0) CorrecaoOrcamento "
            strSQL = strSQL & "			        ,COALESCE(SUM(sdesp.vlEmpenhadoBruto), 0) AS EmpenhadoBruto "
            ' Cancellations are counted net of their own reversals: vlAnulado minus
            ' vlEstornoAnulado.
            strSQL = strSQL & "		            ,COALESCE(SUM(sdesp.vlAnulado - sdesp.vlEstornoAnulado), 0) EmpenhadoEstorno "
            strSQL = strSQL & "			        ,COALESCE(SUM(sdesp.vlLiquidadoMenosEstorno), 0) AS LiquidadoLiquido "
            strSQL = strSQL & "			        ,COALESCE(SUM(sdesp.vlRetencao), 0) AS RetidoBruto "
            strSQL = strSQL & "			        ,COALESCE(SUM(sdesp.vlPagoMenosEstorno), 0) AS TotalPago "
            ' Reads the temporary table named in strTabelaTempDespesa. Only expense keys present
            ' in that table contribute to the sums.
            strSQL = strSQL & " FROM " & strTabelaTempDespesa & " TMP"
            ' Each temporary row is matched to balance movements on all three keys: unit, expense
            ' and secondary expense. An expense with no movements drops out of the inner join.
            strSQL = strSQL & "                 INNER Join DATAVIEW_SALDO_DESPESA SDESP ON ( "
            strSQL = strSQL & "                     SDESP.cdUnidadeGestora = TMP.cdUnidadeGestora "
            strSQL = strSQL & "				        And SDESP.cdDespesa = TMP.cdDespesa "
            strSQL = strSQL & "                     And SDESP.cdDespesaSecundaria = TMP.cdDespesaSecundaria "
            strSQL = strSQL & "				        ) "
            ' The application code table is joined only when an application mode is set. Without
            ' it, the join below matches on funding source alone.
            If glbidUtilizaAplicacao <> enuidAplicacao.eindefinida Then
                strSQL = strSQL & "             INNER Join CodigoAplicacao CA ON CA.idCodigoAplicacao = TMP.cdAplicacao "
            End If
            ' Links each funding source to its related destination codes, which the filters below
            ' use.
            strSQL = strSQL & "                 INNER Join DATAVIEW_Fonte_Destinacao_Relacionada FDR ON FDR.CD_FONTE_RECURSO_SISTEMA = TMP.cdFonteRecurso "
            If glbidUtilizaAplicacao <> enuidAplicacao.eindefinida Then
                ' When the application table is joined, the destination must also match the
                ' application code. This narrows the rows compared with matching on source alone.
                strSQL = strSQL & "                                                                 AND FDR.CD_APLICACAO = CA.cdAplicacao "
            End If
            ' Only the month part of dtMovimento is compared. With glfnrMesFinal equal to 6,
            ' movements from months 1 through 6 are summed.
            strSQL = strSQL & "                 WHERE MONTH(SDESP.dtMovimento) <= " & glfnrMesFinal
            ' Only temporary rows whose cdFuncao equals 10 are summed.
            strSQL = strSQL & "			          AND TMP.cdFuncao = 10 "
            ' Keeps only destination relationships whose BASE_ORIGEM is 'N'.
            strSQL = strSQL & "			          AND FDR.BASE_ORIGEM = 'N' "
            ' The exercise year must fall within the validity years of the source–destination
            ' pair, with both ends included. For glbExercicio 2023, a pair running from 2020 to
            ' 2023 passes.
            strSQL = strSQL & String.Format("		          AND {0} BETWEEN YEAR(FDR.DATA_INICIO_FONTE_DESTINACAO) AND YEAR(FDR.DATA_FINAL_FONTE_DESTINACAO) ", glbExercicio)
            ' The relationship itself must also be valid in the exercise year, checked the same
            ' inclusive way.
            strSQL = strSQL & String.Format("		          AND {0} BETWEEN YEAR(FDR.DATA_INICIO_RELACIONAMENTO) AND YEAR(FDR.DATA_FINAL_RELACIONAMENTO) ", glbExercicio)
            ' From exercise 2022 onward, the three characters starting at position 3 of the
            ' destination code are compared. Before 2022, eight characters are compared. In both
            ' cases the list comes from FunRetornarFontesDestinacao for that year.
            If glbExercicio >= 2022 Then
                strSQL = strSQL & String.Format("                   AND SUBSTRING(FDR.CODIGO_FONTE_DESTINACAO, 3, 3) IN ({0}) ", FunRetornarFontesDestinacao(glbExercicio))
            Else
                strSQL = strSQL & String.Format("                   AND SUBSTRING(FDR.CODIGO_FONTE_DESTINACAO, 3, 8) IN ({0}) ", FunRetornarFontesDestinacao(glbExercicio))
            End If
            ' Units are filtered only for a non-consolidated group with a non-blank list. A
            ' consolidated group, or a blank list, sums every unit.
            If glfGrupoUnidadeGestora.Consolidado = False Then
                If Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                    ' The list text follows IN directly, so it must bring its own parentheses, for
                    ' example "(1, 2)".
                    strSQL = strSQL & "               AND SDESP.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
            End If
            ' Closes the inner and middle derived tables. Their aliases A and B are required for
            ' the nesting to parse.
            strSQL = strSQL & "		) A "
            strSQL = strSQL & "	) B "

            ' A fresh container receives the one-row result.
            csaude = New SULibrary.clsContainer
            ' Loads the query result into csaude. The reads below take its current record, which
            ' is the single aggregate row.
            modContainer.CarregaSQL_Mvto(strSQL, csaude, False)

            ' Ninth row: the amounts to deduct, taken straight from the query rather than from the
            ' source containers.
            iLinha = iLinha + 1
            glfDespesaTotaisComSaudeExecutadas.Insert()
            glfDespesaTotaisComSaudeExecutadas.FieldByName("nrLinha").AsInteger = iLinha
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idTitulo").AsInteger = -1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idGrupo").AsInteger = 1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("dsLinha").AsString = "(-) Despesas executadas com recursos provenientes das transferências de recursos de outros entes³"
            ' Copies the query columns onto the row. The query names vlEmpenhado, vlLiquidado and
            ' vlPago map onto this container's vlDespesaEmpenhada_l, vlDespesaLiquidada_m and
            ' vlDespesaPaga.
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency = csaude.FieldByName("vlOrcado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency = csaude.FieldByName("vlOrcadoAtualizado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency = csaude.FieldByName("vlEmpenhado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency = csaude.FieldByName("vlLiquidado").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency = csaude.FieldByName("vlPago").AsCurrency
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency = csaude.FieldByName("vlInscricaoRP").AsCurrency

            '' CELULAS DA COLUNA Lm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    ' The guard checks the row's fields, but the division reads csaude directly.
                    ' Both hold the same numbers because the row was just copied from csaude. For
                    ' example, 120 over 400 gives 30.
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percl").AsCurrency = (csaude.FieldByName("vlEmpenhado").AsCurrency / csaude.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Nm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    ' Same rule for liquidated over updated budget, read from csaude.
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percm").AsCurrency = (csaude.FieldByName("vlLiquidado").AsCurrency / csaude.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Om
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    ' Same rule for paid over updated budget, read from csaude.
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("PercDespPaga").AsCurrency = (csaude.FieldByName("vlPago").AsCurrency / csaude.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            ' These locals keep the ninth row's amounts as the subtrahend of the tenth row.
            Dim xDespesaEmpenhada_l As Decimal
            Dim xDespesaLiquidada_m As Decimal
            Dim xDespesaPaga As Decimal
            Dim xOrcadoAtualizado As Decimal
            Dim xOrcado As Decimal
            Dim xInscricaoRP As Decimal

            ' Read while the ninth row is still current, before the next Insert moves to a new
            ' record.
            xDespesaEmpenhada_l = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency
            xDespesaLiquidada_m = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency
            xDespesaPaga = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency
            xOrcadoAtualizado = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency
            xOrcado = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency
            xInscricaoRP = glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency

            ' Tenth row: the eighth row's total minus the ninth row's deduction, column by column.
            iLinha = iLinha + 1
            glfDespesaTotaisComSaudeExecutadas.Insert()
            glfDespesaTotaisComSaudeExecutadas.FieldByName("nrLinha").AsInteger = iLinha
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idTitulo").AsInteger = -1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("idGrupo").AsInteger = 1
            glfDespesaTotaisComSaudeExecutadas.FieldByName("dsLinha").AsString = "TOTAL DAS DESPESAS EXECUTADAS COM RECURSOS PRÓPRIOS (XLVIII)"
            ' Each amount is the captured total minus the captured deduction. For example,
            ' vlOrcado 1000 − 300 gives 700, and committed 800 − 250 gives 550.
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency = vlOrcado - xOrcado
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency = vlOrcadoAtualizado - xOrcadoAtualizado
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency = vlDespesaEmpenhada_l - xDespesaEmpenhada_l
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency = vlDespesaLiquidada_m - xDespesaLiquidada_m
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency = vlDespesaPaga - xDespesaPaga
            ' If the deduction exceeds the total, the differences are negative. The guards that
            ' follow then skip the percentages for this row.
            glfDespesaTotaisComSaudeExecutadas.FieldByName("vlInscricaoRP").AsCurrency = vlInscricaoRP - xInscricaoRP

            '' CELULAS DA COLUNA Lm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                ' With the sample values above and an updated budget of 700, committed 550 gives
                ' Percl (550 / 700) * 100, about 78.57, subject to the currency field's precision.
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percl").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Nm
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("Percm").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If

            '' CELULAS DA COLUNA Om
            If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                If glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    glfDespesaTotaisComSaudeExecutadas.FieldByName("PercDespPaga").AsCurrency = (glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If


            ' Only the XML and IA generation types trigger subGerarContainer_Quadro9 here. This
            ' happens after all ten rows exist, so it sees the complete container. For any other
            ' generation type, the container is simply left filled.
            If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA Then subGerarContainer_Quadro9()

            ' Drops the reference to the query container. This line is skipped when an exception
            ' jumps to the Catch block.
            csaude = Nothing
        Catch ex As System.Exception
            ' Shows the translated error in a message box. The subroutine then returns normally,
            ' leaving any rows inserted before the failure in the container.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
End Module
