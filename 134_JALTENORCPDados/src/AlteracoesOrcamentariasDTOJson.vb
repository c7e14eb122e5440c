' Gathers one whole alteration record for transfer: header fields such as anoOrcamento and
' numeroLeiAutorizativa as strings, plus six child lists built from the small item classes. The
' lists start out empty so a caller can fill the record by appending. The object has no behaviour
' of its own.
Imports System.Collections.Generic
Imports Newtonsoft.Json

Public Class AlteracoesOrcamentariasDTOJson
    ''' <summary>
    ''' Because the list is created inline, a new instance has an empty list rather than Nothing,
    ''' and serializing an untouched record gives empty arrays.
    ''' </summary>
    Public Property alteracoesOrcamentarias As List(Of AlteracoesOrcamentariaJson) = New List(Of AlteracoesOrcamentariaJson)
    Public Property anoOrcamento As String
    Public Property dataLeiAutorizativa As String
    Public Property descricaoEmenta As String
    Public Property documentos As List(Of DocumentoJson) = New List(Of DocumentoJson)
    Public Property fontesRecursos As List(Of FontesRecursoJson) = New List(Of FontesRecursoJson)
    Public Property indicativoLeiOriginal As String
    Public Property naturezaTextoJuridico As String
    Public Property numeroLeiAutorizativa As String
    Public Property numeroTextoJuridico As String
    Public Property projetosAtividades As List(Of ProjetosAtividadeJson) = New List(Of ProjetosAtividadeJson)
    Public Property publicidades As List(Of PublicidadeJson) = New List(Of PublicidadeJson)
    ''' <summary>
    ''' The quantidadeRegistros counts are separate strings that nothing here derives from or checks
    ''' against the list lengths, so whoever fills the record must set them, e.g. "2" after adding
    ''' two alteracoesOrcamentarias items.
    ''' </summary>
    Public Property quantidadeRegistrosAlteracaoOrcamentaria As String
    Public Property quantidadeRegistrosDocumentoAlteracaoOrcamentaria As String
    Public Property quantidadeRegistrosFonteRecursosCreditoAdicionalAlteracaoOrcamentaria As String
    Public Property quantidadeRegistrosProjetoAtividadeAlteracaoOrcamentaria As String
    Public Property quantidadeRegistrosPublicidadeAlteracaoOrcamentaria As String
    Public Property quantidadeRegistrosUnidadeOrcamentariaAlteracaoOrcamentaria As String
    Public Property tipoTextoJuridico As String
    Public Property unidadesOrcamentarias As List(Of UnidadesOrcamentariaJson) = New List(Of UnidadesOrcamentariaJson)
End Class
