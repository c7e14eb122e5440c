' Holds the inclusion rules for one line of the Anexo 18 quadro: resource-source codes grouped by
' category in Fonte, and MetaConta accounts in Conta. GerarListas flattens these arrays into
' ListaFontesRecurso and ListaContaContabil, which the line-matching code reads when deciding
' whether a record adds to a line. The lists are Nothing until GerarListas runs;
' DetLinhaQuadro.AdicionaRegra and AdicionaRegras call it before storing a rule.
Imports System.Reflection
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Module ConstantesAnexoXVIIIPE

#Region "Anexo 18"
    ''' <summary>
    ''' As a Structure this is copied on assignment, so GerarListas must run on the same copy that
    ''' is later stored or read.
    ''' </summary>
    Public Structure RegraLinha
        ''' <summary>
        ''' Lista de Fontes válidas para que haja Soma ou Subtração.
        ''' </summary>
        Structure Fontes
            Dim Rr() As Integer
            Dim Mde() As Integer
            Dim Rpps() As Integer
            Dim Rpgs() As Integer
            Dim Rpds() As Integer
            Dim Fundef() As Integer
            Dim Covid19() As Integer
            Dim IPCALei1452019() As Integer
            Dim CovidMP669_2019() As Integer
            Dim CovidMP669_2020() As Integer
            Dim ParcelamentoPrecatorios() As Integer
        End Structure
        ''' <summary>
        ''' Lista de Contas Contábeis para identificação de Soma ou Subtração, de acordo com cada velocidade do Quadro.
        ''' </summary>
        Structure Contas
            Dim Mde() As MetaConta
            Dim Acoes() As MetaConta
        End Structure

        Public ListaFontesRecurso As List(Of Integer)
        Public ListaContaContabil As List(Of Integer)

        ''' <summary>
        ''' Builds new lists on each call, so calling it twice starts from empty lists, but the
        ''' arrays padded by an earlier call are padded again.
        ''' </summary>
        Sub GerarListas()
            ListaFontesRecurso = New List(Of Integer)
            ListaContaContabil = New List(Of Integer)
            ' Each array must be non-empty, or the index 0 read fails; when its first code is
            ' above zero, ReDim Preserve to Length adds one trailing element that defaults to 0.
            If Fonte.Rr(0) > 0 Then ReDim Preserve Fonte.Rr(Fonte.Rr.Length)
            If Fonte.Mde(0) > 0 Then ReDim Preserve Fonte.Mde(Fonte.Mde.Length)
            If Fonte.Rpps(0) > 0 Then ReDim Preserve Fonte.Rpps(Fonte.Rpps.Length)
            If Fonte.Rpgs(0) > 0 Then ReDim Preserve Fonte.Rpgs(Fonte.Rpgs.Length)
            If Fonte.Rpds(0) > 0 Then ReDim Preserve Fonte.Rpds(Fonte.Rpds.Length)
            If Fonte.Fundef(0) > 0 Then ReDim Preserve Fonte.Fundef(Fonte.Fundef.Length)
            If Fonte.Covid19(0) > 0 Then ReDim Preserve Fonte.Covid19(Fonte.Covid19.Length)
            If Fonte.IPCALei1452019(0) > 0 Then ReDim Preserve Fonte.IPCALei1452019(Fonte.IPCALei1452019.Length)
            If Fonte.CovidMP669_2019(0) > 0 Then ReDim Preserve Fonte.CovidMP669_2019(Fonte.CovidMP669_2019.Length)
            If Fonte.CovidMP669_2020(0) > 0 Then ReDim Preserve Fonte.CovidMP669_2020(Fonte.CovidMP669_2020.Length)
            If Fonte.ParcelamentoPrecatorios(0) > 0 Then ReDim Preserve Fonte.ParcelamentoPrecatorios(Fonte.ParcelamentoPrecatorios.Length)

            ' Concatenates the categories in declaration order, keeping duplicates and any padding
            ' zeros.
            ListaFontesRecurso.AddRange(Fonte.Rr)
            ListaFontesRecurso.AddRange(Fonte.Mde)
            ListaFontesRecurso.AddRange(Fonte.Rpps)
            ListaFontesRecurso.AddRange(Fonte.Rpgs)
            ListaFontesRecurso.AddRange(Fonte.Rpds)
            ListaFontesRecurso.AddRange(Fonte.Fundef)
            ListaFontesRecurso.AddRange(Fonte.Covid19)
            ListaFontesRecurso.AddRange(Fonte.IPCALei1452019)
            ListaFontesRecurso.AddRange(Fonte.CovidMP669_2019)
            ListaFontesRecurso.AddRange(Fonte.CovidMP669_2020)
            ListaFontesRecurso.AddRange(Fonte.ParcelamentoPrecatorios)


            ' Same padding as for Fonte, tested on ConteudoNumerico; both arrays need at least one
            ' element.
            If Conta.Mde(0).ConteudoNumerico > 0 Then ReDim Preserve Conta.Mde(Conta.Mde.Length)
            If Conta.Acoes(0).ConteudoNumerico > 0 Then ReDim Preserve Conta.Acoes(Conta.Acoes.Length)
            ' Adds only the accounts whose Velocidade equals the requested one, so other accounts
            ' in the arrays never reach ListaContaContabil.
            Dim locFuncAdiciona = Sub(parListaContaContabil As List(Of Integer), parVetorOMC() As MetaConta, parVelocidade As Integer)
                                      For Each locContaMeta In parVetorOMC
                                          If locContaMeta.Velocidade = parVelocidade Then
                                              parListaContaContabil.Add(locContaMeta.ConteudoNumerico)
                                          End If
                                      Next
                                  End Sub

            ' Only Informacao-speed accounts are collected; a rule whose accounts all have other
            ' speeds ends with an empty account list.
            locFuncAdiciona(ListaContaContabil, Conta.Mde, EnumAnexo18Velocidade.Informacao)
            locFuncAdiciona(ListaContaContabil, Conta.Acoes, EnumAnexo18Velocidade.Informacao)
        End Sub
        Public Fonte As Fontes
        Public Conta As Contas

    End Structure


#End Region
End Module
