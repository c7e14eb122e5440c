' Checks every ProcessoAdmJud record rather than the current item's data. Each process must have a
' usable idVara, and records of type 8002 must also carry indAutoria and indMatProc values inside
' their domain lists. Problems are reported per process under "Cadastro", each adding one to the
' item's error count.
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio

Class clsRegraProcessoAdmJud
    Implements clsRegra

    Public Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim objregras = New clsRegrasUtils
        Dim rst As DAORecordset
        Dim vCampoTabela(1) As String
        Dim vCampoDescricao(1) As String
        Dim vCampoDescr(1) As String
        Dim vDominio(1) As String
        Dim I As Int16
        Dim sDescricao As String = ""
        Dim strfilter As String = ""

        ' Parallel arrays in which index 0 describes indAutoria and index 1 describes indMatProc.
        ' Each index gives the column, the name passed to the domain check, the fallback label and
        ' the quoted domain list.
        vCampoTabela(0) = "indAutoria"
        vCampoDescricao(0) = "indAutoria"
        vCampoDescr(0) = "Autor da Ação"
        vDominio(0) = "'1','2'"
        vCampoTabela(1) = "indMatProc"
        vCampoDescricao(1) = "indMatProc"
        vCampoDescr(1) = "Indicativo da matéria do processo ou alvará judicial"
        vDominio(1) = "'1','7'"

        ' The column list expands to "tpProcesso, nrProcesso, idVara, indAutoria, indMatProc", and
        ' the empty filter reads the whole table.
        rst = objregras.GetTabela("ProcessoAdmJud", "tpProcesso, nrProcesso, idVara, " + Join(vCampoTabela, ", "), strfilter, True)

        While Not rst.EOF

            ' Label used in every message for this row: type 8001 gives "1-Administrativo" and any
            ' other type "2-Judicial", so type 8002 with number 123 becomes "2-Judicial / 123".
            sDescricao = If(CShort(rst("tpProcesso").Value) = 8001, "1-Administrativo", "2-Judicial") & " / " & rst("nrProcesso").Value

            'valida idVara
            If IsNull(rst("idVara").Value) Then
                Call Relatorio.AdicionarMensagemRelatorio("Tipo/Número Processo " & sDescricao & " Campo " & objregras.GetDescricaoCampo("idVara", "ProcessoAdmJud", " Código de Identificação da Vara") & " está nulo.", "Cadastro")
                Call itemValidacao.AumentaQuantidadeErros(1)
            ElseIf objregras.IsInvalidValue(rst, "idVara") Then
                Call Relatorio.AdicionarMensagemRelatorio("Tipo/Número Processo " & sDescricao & " Campo " & objregras.GetDescricaoCampo("idVara", "ProcessoAdmJud", " Código de Identificação da Vara") & " sem informação cadastrada.", "Cadastro")
                Call itemValidacao.AumentaQuantidadeErros(1)
            End If

            'Valida Demais campos
            I = 0
            For I = 0 To UBound(vCampoTabela)
                ' Domain fields are only required for type 8002. A null value is reported as null
                ' without also running the domain check.
                If rst("tpProcesso").Value = 8002 Then
                    If IsNull(rst(vCampoTabela(I)).Value) Then
                        Call Relatorio.AdicionarMensagemRelatorio("Tipo/Número Processo " & sDescricao & " - " & objregras.GetDescricaoCampo(vCampoTabela(I), "ProcessoAdmJud", vCampoDescr(I)) & " está nulo.", "Cadastro")
                        Call itemValidacao.AumentaQuantidadeErros(1)

                    ElseIf objregras.ValorValidoEsocialCampoItem(rst(vCampoTabela(I)).Value, vCampoDescricao(I), vDominio(I)) = False Then
                        Call Relatorio.AdicionarMensagemRelatorio("Tipo/Número Processo " & sDescricao & " - Campo " & objregras.GetDescricaoCampo(vCampoTabela(I), "ProcessoAdmJud", vCampoDescr(I)) & " sem informação cadastrada.", "Cadastro")
                        Call itemValidacao.AumentaQuantidadeErros(1)

                    End If
                End If
            Next
            rst.MoveNext()
        End While

    End Function
End Class
