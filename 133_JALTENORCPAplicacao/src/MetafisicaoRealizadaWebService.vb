' Reads a realized physical-goal record and its list of goals through a DAO picked by provider
' name, maps them into view models, and then into a JSON DTO whose fields are all fixed-format
' strings. Obter builds the view model that ObterJson then takes, and each stage uses a private
' helper for the per-item mapping. The provider name, factory and DAO are instance state set when
' the object is built.
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio
Imports System.Reflection
Imports System.Configuration

Public Class MetafisicaoRealizadaWebService

    Private provider As String = "ado.net"
    Private factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private dao As IMetafisicaRealizadaWebServiceDAO = factory.MetafisicaRealizadaWebServiceDAO

    ''' <summary>
    ''' Field initializers have already built the "ado.net" factory and DAO before this body runs;
    ''' with the flag set, the provider name is read from the DataProviderMock setting in the
    ''' executing assembly's config file, and the factory and DAO are rebuilt from it.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            Me.provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location) _
                    .AppSettings.Settings("DataProviderMock").Value()
            Me.factory = DaoFactories.GetFactory(Me.provider)
            dao = factory.MetafisicaRealizadaWebServiceDAO
        End If
    End Sub

    Function Obter(ByVal id As Integer, ByVal dtExercicio As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As MetafisicaRealizadaViewModel
        Dim metafisicaRealizadaDTO As MetafisicaRealizadaDTO = dao.ObterMetaFisicaRealizada(id, dtExercicio, parDataBasePA)
        ' The goal list comes from a second DAO call and is stored on the DTO before mapping, so
        ' the view model's list is built from it.
        metafisicaRealizadaDTO.metasFisicas = dao.ObterMetasFisicas(id, dtExercicio, parDataBasePA)

        Dim viewModel As MetafisicaRealizadaViewModel = New MetafisicaRealizadaViewModel With {
            .anoInicioPPA = metafisicaRealizadaDTO.anoInicioPPA,
            .anoRealizacao = metafisicaRealizadaDTO.anoRealizacao,
            .metasFisicas = ObterMetaFisicaViewModel(metafisicaRealizadaDTO.metasFisicas)
        }

        Return viewModel
    End Function

    Function ObterJson(ByVal vm As MetafisicaRealizadaViewModel) As MetafisicaRealizadaDTOJson
        Dim metafisicaRealizadaDTO As MetafisicaRealizadaDTOJson = New MetafisicaRealizadaDTOJson With {
            .anoInicioPPA = vm.anoInicioPPA.ToString(),
            .anoRealizacao = vm.anoRealizacao.ToString(),
            .metasFisicasRealizadas = ObterMetaFisicaJson(vm.metasFisicas)
        }
        ' Counted after the list is built, so an empty goal list gives "0".
        metafisicaRealizadaDTO.quantidadeRegistrosMetasFisicasRealizadas = CStr(metafisicaRealizadaDTO.metasFisicasRealizadas.Count)

        Return metafisicaRealizadaDTO
    End Function

    Private Function ObterMetaFisicaViewModel(ByVal metasFisicas As List(Of JALTENOR.CP.Dominio.MetaFisicaDTO)) As List(Of MetafisicaViewModel)
        Dim lstMetasFisicasVW As List(Of MetafisicaViewModel) = New List(Of MetafisicaViewModel)

        ' Copies the four fields one to one, with no conversion.
        For Each item In metasFisicas

            Dim vwMetafisica As MetafisicaViewModel = New MetafisicaViewModel With {
                .codigoAcao = item.codigoAcao,
                .descricaoUnidadeMedida = item.descricaoUnidadeMedida,
                .quantidadeUnidadeMedida = item.quantidadeUnidadeMedida,
                .tipoAcao = item.tipoAcao
            }

            lstMetasFisicasVW.Add(vwMetafisica)
        Next

        Return lstMetasFisicasVW
    End Function

    Private Function ObterMetaFisicaJson(ByVal metasFisicas As List(Of MetafisicaViewModel)) As List(Of MetafisicaDTOJson)
        Dim listaMetasFisicasJson As List(Of MetafisicaDTOJson) = New List(Of MetafisicaDTOJson)

        For Each item In metasFisicas

            ' Codes are zero-padded, so codigoAcao 42 gives "000042" and tipoAcao 3 gives "03". A
            ' null or empty description becomes empty, and longer ones are cut to 100 characters.
            ' Quantity keeps 13 integer digits and 2 decimals, and a comma decimal separator from
            ' the current culture becomes a dot, so 1234.5 gives "0000000001234.50".
            Dim MetafisicaJson As MetafisicaDTOJson = New MetafisicaDTOJson With {
                .codigoAcao = item.codigoAcao.ToString("000000"),
                .descricaoUnidadeMedida = If(String.IsNullOrEmpty(item.descricaoUnidadeMedida), String.Empty, If(item.descricaoUnidadeMedida.Length > 100, item.descricaoUnidadeMedida.Substring(0, 100), item.descricaoUnidadeMedida)),
                .quantidadeUnidadeMedida = item.quantidadeUnidadeMedida.ToString("0000000000000.00").Replace(",", "."),
                .tipoAcao = item.tipoAcao.ToString("00")
            }

            listaMetasFisicasJson.Add(MetafisicaJson)
        Next

        Return listaMetasFisicasJson
    End Function

End Class
