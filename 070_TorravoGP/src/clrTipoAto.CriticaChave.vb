Imports SULibrary
Imports VBLibrary

Partial Public Class clrTipoAto

    ''' <summary>
    ''' Before the act's movements take the new movement kind (the UPDATE of MovimentoAtoLegal that
    ''' follows), finds those whose key (registration, contract, start date, sequence) another movement
    ''' of the new kind already has: retyping them would repeat a key. They are listed in
    ''' TipoAtoLegal.txt (in RetornaDiretorioGPG) and the answer is "Erro"; with none, "".
    ''' </summary>
    Private Function funCriticaChaveMovimentoAtoLegal(ByVal parTipoAnterior As Short, ByVal parTipoNovo As Short) As String
        Dim rs As DAORecordset = Nothing
        Dim sql As String = "SELECT A.cdMatricula, A.sqContrato, A.dtInicioValidade, A.sqMovimento" &
                            "  FROM MovimentoAtoLegal A" &
                            " WHERE A.cdAtoPessoal = ? AND A.cdTipoMovimentoAto = ?" &
                            "   AND EXISTS (SELECT * FROM MovimentoAtoLegal B" &
                            "                WHERE B.cdMatricula = A.cdMatricula AND B.sqContrato = A.sqContrato" &
                            "                  AND B.dtInicioValidade = A.dtInicioValidade AND B.sqMovimento = A.sqMovimento" &
                            "                  AND B.cdTipoMovimentoAto = ?)" &
                            " ORDER BY A.cdMatricula, A.sqContrato, A.dtInicioValidade"

        If Not supConsultaSQLParametros(sql, glbDatabaseEmpresaODBC, rs, CInt(Val(mskcdAtoPessoal.Text)), parTipoAnterior, parTipoNovo) Then Return "Erro"
        Try
            If rs.EOF Then Return ""
            Dim linhas As New System.Text.StringBuilder
            linhas.AppendLine("Ato " & Val(mskcdAtoPessoal.Text) & ": movimentos que já existem com o tipo de movimento " & parTipoNovo & " (matrícula, contrato, início da validade, sequência)")
            While Not rs.EOF
                linhas.AppendLine(rs("cdMatricula").Value & vbTab & rs("sqContrato").Value & vbTab & VB6Methods.Format6(rs("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0) & vbTab & rs("sqMovimento").Value)
                rs.MoveNext()
            End While
            System.IO.File.WriteAllText(RetornaDiretorioGPG() & "\TipoAtoLegal.txt", linhas.ToString(), System.Text.Encoding.Default)
            Return "Erro"
        Finally
            rs.Close()
        End Try
    End Function

End Class
