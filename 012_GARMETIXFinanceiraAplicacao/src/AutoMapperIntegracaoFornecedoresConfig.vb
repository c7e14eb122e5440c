' Registers one AutoMapper mapping from FornecedorDTO to PPAFornecedorViewModel on the static
' Mapper, so it has to run before any Mapper.Map call between these two types. Free-text fields
' are cut with Left to fixed maximum lengths so they fit the view model. The remaining members are
' copied without change.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Genericos
Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao.Prestacao_de_Contas.ViewModels

Public Class AutoMapperIntegracaoFornecedoresConfig

    ''' <summary>
    ''' Members of PPAFornecedorViewModel that are not named below fall back to AutoMapper's
    ''' matching by identical member name.
    ''' </summary>
    Public Shared Sub Inicializar()

        ' Left keeps a string whole when it is shorter than the limit and returns an empty string
        ' for Nothing. A 70-character Nome therefore becomes its first 50 characters, and an Email
        ' of Nothing maps to an empty string. The limits are 50 for the name, 30 for the trade
        ' name, 60 for the email, 20 for the contact, 8 for the street number and 40 for the
        ' address.
        Mapper.CreateMap(Of FornecedorDTO, PPAFornecedorViewModel)() _
            .ForMember(Function(vm) vm.nmFornecedor, Sub(map) map.MapFrom(Function(f) Microsoft.VisualBasic.Left(f.Nome, 50))) _
            .ForMember(Function(vm) vm.nmFantasia, Sub(map) map.MapFrom(Function(f) Microsoft.VisualBasic.Left(f.NomeFantasia, 30))) _
            .ForMember(Function(vm) vm.nrCgcCpf, Sub(map) map.MapFrom(Function(f) f.CpfCnpj)) _
            .ForMember(Function(vm) vm.cdUnidadeGestora, Sub(map) map.MapFrom(Function(f) f.CodigoUnidadeGestora)) _
            .ForMember(Function(vm) vm.idTipoFornecedor, Sub(map) map.MapFrom(Function(f) f.IdTipoFornecedor)) _
            .ForMember(Function(vm) vm.nrInscricaoEstadual, Sub(map) map.MapFrom(Function(f) f.NumeroInscricaoEstadual)) _
            .ForMember(Function(vm) vm.nrInscricaoMunicipal, Sub(map) map.MapFrom(Function(f) f.NumeroInscricaMunicipal)) _
            .ForMember(Function(vm) vm.nrTelefone, Sub(map) map.MapFrom(Function(f) f.Telefone)) _
            .ForMember(Function(vm) vm.nrFaxTelex, Sub(map) map.MapFrom(Function(f) f.FaxTelex)) _
            .ForMember(Function(vm) vm.edInternet, Sub(map) map.MapFrom(Function(f) Microsoft.VisualBasic.Left(f.Email, 60))) _
            .ForMember(Function(vm) vm.nmContato, Sub(map) map.MapFrom(Function(f) Microsoft.VisualBasic.Left(f.NomeContato, 20))) _
            .ForMember(Function(vm) vm.dtAnoCriacao, Sub(map) map.MapFrom(Function(f) f.AnoCriacao)) _
            .ForMember(Function(vm) vm.nrPIS, Sub(map) map.MapFrom(Function(f) f.PIS)) _
            .ForMember(Function(vm) vm.cdCI, Sub(map) map.MapFrom(Function(f) f.CodigoContribuicaoIndividual)) _
            .ForMember(Function(vm) vm.cdGrupoCboCargo, Sub(map) map.MapFrom(Function(f) f.CodigoGrupoCboCargo)) _
            .ForMember(Function(vm) vm.cdCboCargo, Sub(map) map.MapFrom(Function(f) f.CodigoCboCargo)) _
            .ForMember(Function(vm) vm.cdNaturezaCredito, Sub(map) map.MapFrom(Function(f) f.CodigoNaturezaCredito)) _
            .ForMember(Function(vm) vm.idTipoFornecimento, Sub(map) map.MapFrom(Function(f) f.IdTipoFornecimento)) _
            .ForMember(Function(vm) vm.nrLogradouro, Sub(map) map.MapFrom(Function(f) Microsoft.VisualBasic.Left(f.NumeroLogradouro, 8))) _
            .ForMember(Function(vm) vm.Logradouro, Sub(map) map.MapFrom(Function(f) Microsoft.VisualBasic.Left(f.Endereco, 40)))

    End Sub

End Class
