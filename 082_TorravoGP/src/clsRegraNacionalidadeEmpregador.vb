' Scans every nationality and reports each one flagged as Brazilian (InNacionalidadeBrasileira =
' 'S') whose cdPaisOrigem differs from 105. Each such row adds one error.
Option Strict Off
Option Explicit On
Imports GP.Comum
Imports VBLibrary
Imports SULibrary

Friend Class clsRegraNacionalidadeEmpregador
    Implements clsRegra

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim rsNac As DAORecordset
        Dim uGeral As New clsRegrasUtils
        Dim SQL As String

        SQL = " SELECT * FROM NACIONALIDADE "

        ' Reads from glbDataBaseODBC, not the company database, and rows are walked only when
        ' supCreateRecordset returns False.
        If Not supCreateRecordset(SQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpLeitura, glbPlataforma, rsNac) Then
            While Not rsNac.EOF
                If rsNac.Fields("InNacionalidadeBrasileira").Value = "S" Then
                    ' Any code other than 105, for example 0, is reported as a missing country of
                    ' origin.
                    If rsNac.Fields("cdPaisOrigem").Value <> 105 Then
                        Relatorio.AdicionarMensagemRelatorio("Nacionalidade " & rsNac.Fields("DsNacionalidade").Value & " sem País de Origem cadastrado.", "Cadastro")
                        itemValidacao.AumentaQuantidadeErros(1)
                    End If
                End If
                rsNac.MoveNext()
            End While
        End If

    End Function

End Class
