' Checks each dependent of a person. For every row from GetDependentes it runs the shared
' field-content check against the dependent's own row. It then reads the eSocial grade mapped to
' the dependent's CdGrauDependencia and maps it through clseSocialValida.RetornaCampoItemCodigo.
' The first dependent with no usable mapping is reported and ends the loop; the instance is a
' lazily created singleton.
Imports GP.DAO
Imports GP.Comum
Imports VBLibrary
Imports SULibrary

Public Class clsRegraTipoDependente

    Implements clsRegra

    Private Shared objSingleton As clsRegraTipoDependente
    Private Sub New()
    End Sub

    Public Shared Function getInstance() As clsRegraTipoDependente

        If objSingleton Is Nothing Then objSingleton = New clsRegraTipoDependente

        getInstance = objSingleton

    End Function


    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements Torravo.GP.clsRegra.Validar

        Dim objUtils As New clsRegrasUtils
        Dim rsDependentes As DAORecordset
        Dim objValida As New clseSocialValida
        Dim smCodigoTipoRelacaoDependencia As String = ""
        Dim rsTipoRelacaoDependencia As DAORecordset
        If objUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) = False Then
            Validar = True
            Exit Function
        End If

        rsDependentes = objUtils.GetDependentes(dados("cdPessoa").Value, False)

        While rsDependentes.EOF = False

            ' A fresh clsRegraValidaCampo for each dependent keeps each check's recorded rule
            ' separate. Its result is ignored, so the grade lookup still runs after a failure.
            Dim objRegra As New clsRegraValidaCampo
            objUtils.ExecutaValidaCampo(objRegra, invalidContent, itemValidacao, rsDependentes, Relatorio, "Dependente: " & rsDependentes("nmPessoa").Value & " - Grau de Dependencia Inválido: ", Nothing)

            objRegra = Nothing

            ' COALESCE turns a null mapping into 0, which the check below treats like a missing
            ' one; a failed query ends Validar with False.
            If Not supCreateRecordset("SELECT TOP 1 COALESCE(cdGrauDependencia_eSocial, 0) cdGrauDependencia_eSocial FROM GrauDependencia WHERE CdGrauDependencia = " & rsDependentes("CdGrauDependencia").Value, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, glbPlataforma, rsTipoRelacaoDependencia) Then Exit Function
            If rsTipoRelacaoDependencia.EOF = False Then
                smCodigoTipoRelacaoDependencia = objValida.RetornaCampoItemCodigo(rsTipoRelacaoDependencia("cdGrauDependencia_eSocial").Value)
                If Trim(smCodigoTipoRelacaoDependencia) = "" Or smCodigoTipoRelacaoDependencia = "0" Then
                    Relatorio.AdicionarMensagemRelatorio("Relação de Dependência não informada ou cadastrada incorretamente: " & rsDependentes("nmPessoa").Value & " - " & rsDependentes("CdGrauDependencia").Value, itemValidacao.GetToaster())
                    itemValidacao.AumentaQuantidadeErros(1)
                    ' Only the first faulty dependent is reported; the rest are not examined.
                    Exit While
                End If
            Else
                ' A code with no GrauDependencia row is reported the same way.
                Relatorio.AdicionarMensagemRelatorio("Relação de Dependência não informada ou cadastrada incorretamente: " & rsDependentes("nmPessoa").Value & " - " & rsDependentes("CdGrauDependencia").Value, itemValidacao.GetToaster())
                itemValidacao.AumentaQuantidadeErros(1)
                Exit While
            End If

            rsDependentes.MoveNext()
        End While

    End Function


End Class
