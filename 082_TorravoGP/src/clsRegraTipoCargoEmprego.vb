' Reports active job positions that are not flagged as commissioned but are in use at the
' reference date glbDtRef. It walks every position whose deactivation date is empty or later than
' glbDtRef. For each one that CargoEstaComissionado rejects, it looks for a current
' MovimentoFuncao assignment; invalidContent and dados are not consulted.
Imports GP.DAO
Imports GP.Comum
Imports VBLibrary
Imports SULibrary

Friend Class clsRegraTipoCargoEmprego
    Implements clsRegra

    ''' <summary>
    ''' Validar is never assigned, so it returns False whether or not errors were reported.
    ''' </summary>
    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim strSQL As String
        Dim objRecordset As DAORecordset
        Dim objUitls As New clsRegrasUtils
        strSQL = " SELECT * FROM CARGO WHERE dtDesativacao is null or dtDesativacao > #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# ORDER BY CdCargo"
        If Not modSUSQL.supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, modSUSQL.glbPlataforma, objRecordset) Then Exit Function
        ' Inicializa o Loop
        While objRecordset.EOF = False 'Enquanto o arquivo nao terminar 
            If Not objUitls.CargoEstaComissionado(objRecordset("TpCargo").Value) Then
                ' A function movement counts as current when it starts on or before glbDtRef and
                ' has no end or ends after it.
                If objUitls.SQLExists("SELECT 1 FROM MovimentoFuncao WHERE cdFuncao = " & objRecordset("cdCargo").Value & " AND dtInicio <= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# AND (DtFim is null or DtFim > #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)", False) Then
                    Relatorio.AdicionarMensagemRelatorio("Falta Indicador de Cargo Comissionado. ", "" & objRecordset("cdCargo").Value & " - " & objRecordset("nmCargo").Value)
                    ' Aumenta a quantidade de erros encontrados 
                    itemValidacao.AumentaQuantidadeErros(1)

                End If
            End If

            ' Move para o proximo registro 
            objRecordset.MoveNext()
        End While
    End Function

End Class
