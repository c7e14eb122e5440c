' Runs the SULibrary table-search screen and copies the chosen row into an object. The parameters
' are first placed in the glb globals that supConsultaTabela2 reads, and a non-empty glbItemSelect
' afterwards signals that a row was picked.
Imports System.Runtime.CompilerServices
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

<Extension>
Public Module PesquisaTabela


    <Extension()>
    Public Function fugExecutaTelaConsulta(Of T)(parParametros As ParametroPesquisaTabela, ByVal parRetorno As T) As Boolean

        glbConnect = parParametros.Connect
        glbTituloConsulta = parParametros.TituloConsulta
        glbNomeTabela = parParametros.NomeTabela
        glbCampo = parParametros.Campo
        glbRetorno = parParametros.Retorno
        glbNomeColunas = parParametros.NomeColunas
        glbTamanhoColunas = parParametros.TamanhoColunas

        supConsultaTabela2("SOMENTEPADRAO", parParametros.SQL, parParametros.Largura, Nothing)

        If glbItemSelect <> "" Then
            ' Retorno lists property names separated by single spaces; each must be a public
            ' property of parRetorno, and supRetiraRetorno is called once per name, in that order,
            ' with its value converted to that property's type by CTypeDynamic.
            Dim propriedades = parParametros.Retorno.Split(" ")

            Dim tipo As Type

            For Each retorno In propriedades
                tipo = parRetorno.GetType.GetProperty(retorno).PropertyType
                parRetorno.GetType.GetProperty(retorno).SetValue(parRetorno, CTypeDynamic(supRetiraRetorno(), tipo))
            Next

            glbItemSelect = Nothing
            Return True
        Else
            Return False
        End If

    End Function

End Module
