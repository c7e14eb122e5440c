' Builds a per-contract timeline of position changes in the work table named by PTabela. First it
' merges rows from HistoricoCargo, MovimentoFuncao and HistoricoCargoInfMan into that table with a
' SELECT INTO and adds dtEntrada and dtSaida columns. It then empties the table and refills it, in
' date order, with only the rows where the position code changes. A second pass sets dtSaida for
' each row from the next later start date, or from the termination date when there is none. All
' SQL is built in the shared glbSQL and run through supCreateRecordset, while admission and
' termination dates come from BuscaInformacaoFuncionario.
Imports System.Data.SqlClient

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports GP.Dominio.Calculo
Imports SULibrary
Imports VBLibrary

Partial Public Module modGPLIB


    '--------------------------------------------------------------------------------------------------------------------------------------------
    '   Sub para gerar uma Tabela com as mudancas de Cargos, Historico e Movimento de Funï¿½ï¿½o
    '
    '   Ambos (Cargo e Funï¿½ï¿½o) representam Cargos, nï¿½o existe distinï¿½ï¿½o, porëm por questï¿½es de alteraï¿½ï¿½es
    '   no GP, essa sub retorna as informaï¿½ï¿½es para ser possï¿½vel a leitura e tratamento dos dados
    '   No arquivo criado haverï¿½ um campo "TIPO", identificando se a alteraï¿½ï¿½o foi por um Cargo ou por uma Funï¿½ï¿½o
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Function SubGeraHistCargoSintetico_Antes(ByVal PMat As String, ByVal pSq As String,
                                              ByVal PTabela As String) As Boolean
        ' Holds the rows read back from PTabela; the first loop rebuilds the table from it, and it
        ' is reopened for the second pass.
        Dim lSnapShot As DAORecordset
        ' nPos keeps the cdCargo of the last inserted row, and 0 marks that nothing has been
        ' inserted yet; nRet collects statement results, many of which are not checked.
        Dim nPos As Short, nRet As Short
        ' Declared as Object because it receives either an empty string or the return of
        ' supDuplicaAspas.
        Dim lFuncaoCargo As Object = Nothing

        '
        ' Retorno Padrï¿½o
        '
        SubGeraHistCargoSintetico_Antes = False

        ' Both keys must parse as integers or the function returns False before any SQL runs.
        Dim lMatricula As Long, lContrato As Long
        If Not Long.TryParse(PMat, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, lMatricula) OrElse
           Not Long.TryParse(pSq, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, lContrato) Then
            Exit Function
        End If
        ' Both keys are rewritten in invariant form, so only digits and an optional sign are
        ' concatenated into the SQL below.
        PMat = lMatricula.ToString(System.Globalization.CultureInfo.InvariantCulture)
        pSq = lContrato.ToString(System.Globalization.CultureInfo.InvariantCulture)

        '
        ' Montagem do Select a partir das funï¿½ï¿½es existentes 
        ' para montagem de tabela temporï¿½ria

        glbSQL = "Select cdMatricula, sqContrato, DtHistorico as DtInicio, DtValidade as DtFim, "
        ' Tipo "1" marks HistoricoCargo rows; Faixa is fixed at 0 because this table supplies
        ' none, while nrNivelCargo passes through.
        glbSQL = glbSQL & " cdCargo, 0 as Faixa, cdMotivo,""1"" as Tipo, cdFuncaoCargo, nrNivelCargo" '09/2015
        glbSQL = glbSQL & " into " & PTabela
        glbSQL = glbSQL & " from HistoricoCargo"
        glbSQL = glbSQL & " where cdMatricula = " & PMat
        glbSQL = glbSQL & " and sqContrato =" & pSq

        ' MovimentoFuncao rows are mapped onto the same columns: cdFuncao becomes cdCargo and
        ' nrSequenciaFaixa becomes Faixa, with Tipo "2" and level 0. UNION, unlike UNION ALL,
        ' drops rows that are identical in every column.
        glbSQL = glbSQL & " union select cdMatricula, sqContrato, DtInicio, DtFim,"
        glbSQL = glbSQL & " cdFuncao as cdCargo, nrSequenciaFaixa as Faixa, cdMotivo, ""2"" as Tipo, cdFuncaoCargo, 0 as nrNivelCargo" '09/2015
        glbSQL = glbSQL & " from MovimentoFuncao"
        glbSQL = glbSQL & " where cdMatricula = " & PMat
        glbSQL = glbSQL & " and sqContrato =" & pSq

        glbSQL = glbSQL & " UNION "
        ' Rows from HistoricoCargoInfMan get Tipo "3" and use the same column layout as the first
        ' select.
        glbSQL = glbSQL & " Select CdMatricula, SqContrato, DtHistorico as DtInicio, dtValidade as dtFim, CdCargo, 0 as faixa, CdMotivo, ""3"" as Tipo, cdFuncaoCargo, nrNivelCargo "
        glbSQL = glbSQL & " from HistoricoCargoInfMan where cdMatricula = " & PMat & " and sqContrato = " & pSq


        ' This order applies only to the SELECT INTO; both loops below reread the table with their
        ' own ORDER BY.
        glbSQL = glbSQL & " order by dtInicio DESC "

        ' The SELECT INTO creates PTabela from the merged rows, and the rest of the work runs only
        ' if that succeeds.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorSnapshot, glbPlataforma) = SUCESSO Then
            nPos = 0

            '
            ' altera a tabela para colocar os campos com as datas de entrada e saida
            '
            glbSQL = ("ALTER TABLE " & PTabela & " ADD COLUMN dtEntrada DateTime")
            ' Both new columns start empty; their results are not checked, so processing continues
            ' whatever these statements return.
            nRet = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorSnapshot, glbPlataforma)

            glbSQL = ("ALTER TABLE " & PTabela & " ADD COLUMN dtSaida DateTime")
            nRet = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorSnapshot, glbPlataforma)

            glbSQL = ("select * from " & PTabela)
            glbSQL = glbSQL & " order by DtInicio, cdCargo"

            ' All merged rows are loaded by start date, with ties broken by cdCargo, before the
            ' table is emptied. The table is then rebuilt from this recordset.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorDynaset, glbPlataforma, lSnapShot) <> SUCESSO Then Exit Function

            '
            ' Apaga a Tabela conforme ordem de Gravaï¿½ï¿½o
            '
            glbSQL = ("DELETE from " & PTabela)
            ' The table is rebuilt, and True can be returned, only when this DELETE succeeds.
            nRet = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorSnapshot, glbPlataforma)

            If nRet = SUCESSO Then
                '
                ' Coloca a Chave Primï¿½ria - campos representam registro
                '
                glbSQL = "ALTER TABLE " & PTabela & " WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT IDX" & PTabela & " PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & " (cdMatricula,sqContrato,dtInicio,cdCargo,dtFim, cdMotivo) ON [PRIMARY]"
                ' The key covers matricula, contract, start, position, end and motivo; its result
                ' is ignored.
                nRet = supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorSnapshot, glbPlataforma)

                '
                ' Efetua Loop para tratar todos os registros
                ' com as informaï¿½ï¿½es tratadas acima
                '

                If lSnapShot.EOF Then
                    'nï¿½o executa
                Else
                    ' In date order, a row is inserted only when its cdCargo differs from the last
                    ' inserted one, so consecutive entries for the same position collapse into the
                    ' first. Example: 10 in Jan, 10 in Mar, 20 in Jun, 10 in Sep yields rows for
                    ' 10 Jan, 20 Jun and 10 Sep.
                    Do While Not lSnapShot.EOF
                        '
                        ' Foi separado pois pode haver Cargo semelhante em Registros diferentes
                        ' Exemplo: Antes administrador assistente C1, depois administrador assistente C2
                        ' Dessa forma, a linha abaixo fica contemplando todas situaï¿½ï¿½es
                        '
                        If nPos = 0 Or nPos <> lSnapShot("cdCargo").Value Then
                            ' The first kept row takes the employee's admission date as its
                            ' dtEntrada instead of its own dtInicio.
                            If nPos = 0 Then
                                '
                                ' Difere no tipo de tratamento pois necessita tratar a admissï¿½o
                                ' caso seja o primeiro registro, pois ela é o inï¿½cio da primeira ocorrï¿½ncia
                                '
                                glbItemSelect = BuscaInformacaoFuncionario(lSnapShot("cdMatricula").Value, lSnapShot("Sqcontrato").Value, "dtAdmissao")
                                ' A Null cdFuncaoCargo is stored as an empty string; otherwise the
                                ' supDuplicaAspas output is embedded between double quotes.
                                If IsNull(lSnapShot("cdFuncaoCargo").Value) Then
                                    lFuncaoCargo = ""
                                Else
                                    lFuncaoCargo = supDuplicaAspas(lSnapShot("cdFuncaoCargo").Value)
                                End If

                                '
                                ' Montagem da Script inicial pois houve alteraï¿½ï¿½o nos campos da Tabela Temporï¿½ria
                                '
                                glbSQL = " INSERT INTO  " & PTabela & " (cdMatricula,sqContrato,cdCargo,DtInicio,DtFim,Faixa,cdMotivo,Tipo,cdFuncaoCargo,nrNivelCargo,dtEntrada,dtSaida)"
                                glbSQL = glbSQL & " values (" & PMat & " ," & pSq & " ,"
                                ' Dates are written as #mm/dd/yyyy# literals. dtFim goes into
                                ' DtFim and also, as a provisional value, into dtSaida.
                                glbSQL = glbSQL & lSnapShot("cdCargo").Value & " ,#" & VB6Methods.Format6(lSnapShot("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "# ,"
                                glbSQL = glbSQL & "#" & VB6Methods.Format6(lSnapShot("dtFim").Value, "mm/dd/yyyy", 0, 0) & "# ,"
                                glbSQL = glbSQL & lSnapShot("Faixa").Value & " ,"
                                glbSQL = glbSQL & lSnapShot("CdMotivo").Value & " ,"
                                glbSQL = glbSQL & lSnapShot("Tipo").Value & " ,"
                                glbSQL = glbSQL & """" & lFuncaoCargo & """" & " ,"
                                ' A Null nrNivelCargo is inserted as 0.
                                glbSQL = glbSQL & If(IsNull(lSnapShot("nrNivelCargo").Value), 0, lSnapShot("nrNivelCargo").Value) & " ,"
                                '
                                ' Terceira data ï¿½ a da saï¿½da (Validade)
                                '
                                glbSQL = glbSQL & "#" & VB6Methods.Format6(glbItemSelect, "mm/dd/yyyy", 0, 0) & "#, "
                                '
                                ' Quarta data ï¿½ o final
                                '
                                glbSQL = glbSQL & "#" & VB6Methods.Format6(lSnapShot("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " )"

                                ' A failed insert returns False and leaves PTabela partly rebuilt.
                                nRet = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorSnapshot, glbPlataforma)
                                If nRet <> SUCESSO Then
                                    Exit Function
                                End If
                            Else
                                '
                                ' Montagem da Script inicial pois houve alteraï¿½ï¿½o nos campos da Tabela Temporï¿½ria
                                '                                
                                If IsNull(lSnapShot("cdFuncaoCargo").Value) Then
                                    lFuncaoCargo = ""
                                Else
                                    lFuncaoCargo = supDuplicaAspas(lSnapShot("cdFuncaoCargo").Value)
                                End If

                                ' Later kept rows use their own dtInicio as dtEntrada; otherwise
                                ' this statement matches the first branch.
                                glbSQL = " INSERT INTO  " & PTabela & " (cdMatricula,sqContrato,cdCargo,DtInicio,DtFim,Faixa,cdMotivo,Tipo,cdFuncaoCargo,nrNivelCargo,dtEntrada,dtSaida)"
                                glbSQL = glbSQL & " values (" & PMat & " ," & pSq & " ,"
                                glbSQL = glbSQL & lSnapShot("cdCargo").Value & " ,#" & VB6Methods.Format6(lSnapShot("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "# ,"
                                glbSQL = glbSQL & "#" & VB6Methods.Format6(lSnapShot("dtFim").Value, "mm/dd/yyyy", 0, 0) & "# ,"
                                glbSQL = glbSQL & lSnapShot("Faixa").Value & " ,"
                                glbSQL = glbSQL & lSnapShot("CdMotivo").Value & " ,"
                                glbSQL = glbSQL & lSnapShot("Tipo").Value & " ,"
                                glbSQL = glbSQL & """" & lFuncaoCargo & """" & " ,"
                                glbSQL = glbSQL & If(IsNull(lSnapShot("nrNivelCargo").Value), 0, lSnapShot("nrNivelCargo").Value) & " ,"
                                '
                                ' Terceira data ï¿½ a da saï¿½da (Validade)
                                '
                                glbSQL = glbSQL & "#" & VB6Methods.Format6(lSnapShot("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                '
                                ' Quarta data ï¿½ o final
                                '                                
                                glbSQL = glbSQL & "#" & VB6Methods.Format6(lSnapShot("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " )"

                                nRet = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorSnapshot, glbPlataforma)
                                If nRet <> SUCESSO Then
                                    Exit Function
                                End If


                            End If
                            ' Records the position just inserted; skipped rows never change it.
                            nPos = lSnapShot("cdCargo").Value

                        End If
                        lSnapShot.MoveNext()
                    Loop
                End If
                ' The second pass orders by cdCargo and then DtInicio, and each row's dtSaida is
                ' computed from its own lookup.
                lSnapShot.Close()
                '
                ' Efetuar dataï¿½ de saï¿½da dos registros
                ' pode haver repetiï¿½ï¿½o de cargos na Tabela, por isso foi montado dessa forma
                '
                glbSQL = ("select * from " & PTabela)
                glbSQL = glbSQL & " order by cdCargo, DtInicio"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorDynaset, glbPlataforma, lSnapShot) <> SUCESSO Then Exit Function

                If lSnapShot.EOF Then
                    'nï¿½o executa
                Else
                    Do While Not lSnapShot.EOF
                        '
                        ' Em cada registro, serï¿½ buscado o prï¿½ximo cargo, no perï¿½odo
                        ' e serï¿½ subtraï¿½do um dia
                        '
                        glbSQL = " select top 1 dtInicio from " & PTabela
                        ' Searches the rebuilt table for a start date later than this row's,
                        ' across every position of the same contract.
                        glbSQL = glbSQL & " WHERE cdmatricula = " & lSnapShot("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqcontrato = " & lSnapShot("Sqcontrato").Value
                        glbSQL = glbSQL & "   and dtInicio > #" & VB6Methods.Format6(lSnapShot("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

                        ' Called without a recordset argument; the lookup result is read back
                        ' through glbSnapShot below.
                        nRet = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorDynaset, glbPlataforma)
                        If nRet <> SUCESSO Then
                            Exit Function
                        End If

                        ' When a later start exists, dtSaida becomes that date minus one day, so a
                        ' next start on the 10th closes this row on the 9th.
                        If Not glbSnapShot.EOF Then
                            glbSQL = ("UPDATE " & PTabela & " set dtSaida = #")
                            'Atualizado para subtrair 1 dia dia para pegar o ultimo dia do periodo da saida.
                            glbSQL = glbSQL & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glbSnapShot("dtInicio").Value), "mm/dd/yyyy", 0, 0) & "#"
                            ' Each update targets one row by contract, position and start date,
                            ' matching the row being read.
                            glbSQL = glbSQL & " WHERE cdmatricula = " & lSnapShot("cdMatricula").Value
                            glbSQL = glbSQL & "   and sqcontrato = " & lSnapShot("Sqcontrato").Value
                            glbSQL = glbSQL & "   and cdCargo = " & lSnapShot("cdCargo").Value
                            glbSQL = glbSQL & "   and dtInicio =  #" & VB6Methods.Format6(lSnapShot("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

                            nRet = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorSnapshot, glbPlataforma)

                        Else
                            '
                            ' Caso seja o ï¿½ltimo registro, assume a resciï¿½o como validade
                            '
                            glbItemSelect = BuscaInformacaoFuncionario(lSnapShot("cdMatricula").Value, lSnapShot("Sqcontrato").Value, "dtRescisao")
                            ' With no later start, the termination date is used when it is a valid
                            ' date; otherwise dtSaida is set to Null, replacing the provisional
                            ' dtFim.
                            If VB6Methods.IsDate6(glbItemSelect) Then

                                glbSQL = ("UPDATE " & PTabela & " set dtSaida = #")
                                glbSQL = glbSQL & VB6Methods.Format6(glbItemSelect, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " WHERE cdmatricula = " & lSnapShot("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqcontrato = " & lSnapShot("Sqcontrato").Value
                                glbSQL = glbSQL & "   and cdCargo = " & lSnapShot("cdCargo").Value
                                glbSQL = glbSQL & "   and dtInicio =  #" & VB6Methods.Format6(lSnapShot("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

                                nRet = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorSnapshot, glbPlataforma)


                            Else
                                glbSQL = ("UPDATE " & PTabela & " set dtSaida = Null")
                                glbSQL = glbSQL & " WHERE cdmatricula = " & lSnapShot("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqcontrato = " & lSnapShot("Sqcontrato").Value
                                glbSQL = glbSQL & "   and cdCargo = " & lSnapShot("cdCargo").Value
                                glbSQL = glbSQL & "   and dtInicio =  #" & VB6Methods.Format6(lSnapShot("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

                                nRet = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUCursorSnapshot, glbPlataforma)

                            End If
                        End If

                        ' glbSnapShot is closed on every pass, so each lookup starts from a fresh
                        ' result.
                        glbSnapShot.Close()

                        lSnapShot.MoveNext()
                    Loop
                End If

                lSnapShot.Close()

                ' This point is reached only after both passes; ignored ALTER and UPDATE results
                ' do not prevent True.
                SubGeraHistCargoSintetico_Antes = True

            End If
        End If

    End Function


End Module
