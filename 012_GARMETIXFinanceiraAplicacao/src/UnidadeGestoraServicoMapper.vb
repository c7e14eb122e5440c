' Converts between a SULibrary clsContainer record and UnidadeGestoraViewModel in both directions.
' The inbound mapping reads only the unit code. The outbound mapping builds a one-row container
' with five typed fields describing the unit.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Genericos
Imports AutoMapper
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class UnidadeGestoraServicoMapper

    Public Shared Function MapToUnidadeGestoraViewModel(parUnidadeGestoraContainer As clsContainer) As UnidadeGestoraViewModel

        Dim retorno As New UnidadeGestoraViewModel()

        If (parUnidadeGestoraContainer.FieldExists("cdUnidadeGestora")) Then
            retorno.CdUnidadeGestora = parUnidadeGestoraContainer.FieldByName("cdUnidadeGestora").AsInteger
        Else
            ' A container that lacks the cdUnidadeGestora field yields a code of -1 instead of
            ' being read.
            retorno.CdUnidadeGestora = -1
        End If

        Return retorno

    End Function

    Public Shared Function MapToUnidadeGestoraContainerRetorno(parUnidadeGestoraViewModel As UnidadeGestoraViewModel) As clsContainer

        Dim retorno As New clsContainer()

        retorno.AddField("cdUnidadeGestora", enuContainerDataType.Int)
        retorno.AddField("dsUnidadeGestora", enuContainerDataType.String)
        retorno.AddField("IdTipoInstituicao", enuContainerDataType.Int)
        retorno.AddField("IdFormaContabilizacao", enuContainerDataType.Int)
        retorno.AddField("IdPrestacaoContas", enuContainerDataType.Int)
        ' The fields are declared before Insert creates the single row, and the assignments below
        ' write their values into that row.
        retorno.Insert()

        retorno.FieldByName("cdUnidadeGestora").AsInteger = parUnidadeGestoraViewModel.CdUnidadeGestora
        retorno.FieldByName("dsUnidadeGestora").AsString = parUnidadeGestoraViewModel.DsUnidadeGestora
        ' The view model's TipoInstituicao property feeds the IdTipoInstituicao field. The other
        ' field names match their properties apart from casing.
        retorno.FieldByName("IdTipoInstituicao").AsInteger = parUnidadeGestoraViewModel.TipoInstituicao
        retorno.FieldByName("IdFormaContabilizacao").AsInteger = parUnidadeGestoraViewModel.IdFormaContabilizacao
        retorno.FieldByName("IdPrestacaoContas").AsInteger = parUnidadeGestoraViewModel.IdPrestacaoContas
        Return retorno

    End Function

End Class
