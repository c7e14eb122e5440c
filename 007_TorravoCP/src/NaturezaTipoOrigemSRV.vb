' Registers a nature origin and then its despesa and receita origin types through one
' NaturezaTipoOrigemDAO. It stops at the first failed insert and returns True only when all three
' succeed.
Option Strict On
Option Explicit On
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados

Public Class NaturezaTipoOrigemSRV
    Public Function InsereTipoOrigem(parOrigemNatureza As enuOrigemNatureza, parIdTipoOrigemDespesa As TipoOrigemNatureza, parIdTipoOrigemReceita As TipoOrigemNatureza) As Boolean
        '
        Dim vNaturezaTipoOrigemDAO As NaturezaTipoOrigemDAO

        vNaturezaTipoOrigemDAO = New NaturezaTipoOrigemDAO
        '
        '
        If Not vNaturezaTipoOrigemDAO.InsereOrigem(parOrigemNatureza) Then
            Exit Function
        End If
        '
        If Not vNaturezaTipoOrigemDAO.InsereTipoOrigem(parOrigemNatureza, parIdTipoOrigemDespesa, enuTipoNatureza.Despesa) Then
            ' The despesa type is inserted before the receita type; an earlier failure leaves the
            ' inserts already made in place.
            Exit Function
        End If
        '
        If Not vNaturezaTipoOrigemDAO.InsereTipoOrigem(parOrigemNatureza, parIdTipoOrigemReceita, enuTipoNatureza.Receita) Then
            Exit Function
        End If
        '
        InsereTipoOrigem = True
        '
    End Function
End Class
