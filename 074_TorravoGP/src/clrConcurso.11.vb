' Holds one position's attributes inside the contest controller and tracks whether they changed
' after loading. CalcularHash stores a key that MD5HashGenerator generates from the current
' object. Modificado later generates a fresh key and compares it with the stored one. Callers must
' call CalcularHash first, otherwise Modificado reports no change.
Imports VB = Microsoft.VisualBasic
Imports GP.DAO
Imports GP.Comum
Imports GP.Dominio
Imports Torravo.GP.RetificarPublicacao

Partial Public Class clrConcurso
    Inherits SULibrary.SUControlador


    Friend Class ConcursoCargo
        Public Property Id As Integer
        Public Property CdCargo As Short
        Public Property Descricao As String
        Public Property Id_CargoFuncao As Short
        Public Property Funcao As String
        Public Property FuncaoDescricao As String
        Public Property CdEstruturaSalarial As Short
        Public Property CdGrupoFaixaSalarial As Short
        Public Property NrSequenciaFaixa As Short
        Public Property Faixa As String
        Public Property ValorSalarial As String
        Public Property CdVinculoEmpregaticio As Short
        Public Property CdTipoProva As Short
        Public Property NrVagas As Short
        Public Property NrVagasDeficientes As Short
        Public Property PcVagasDeficientes As Short
        Public Property NrVagasCotaRacial As Short
        Public Property PcVagasCotaRacial As Short
        Public Property DtHomologacao As String
        Public Property CdLeiDecreto As Double
        Public Property DtResultado As String
        Public Property DsObs As String
        Public Property CdNivelCargo As String
        Public Property NivelDescricao As String
        Public Property TpQuadro As Short
        Public Property NrVagasIndios As Short
        Public Property TipoDistribuicaoVaga As Short
        Public Property LocalDistribuicaoVaga As String
        Public Property CadReserva As String
        Public Property IdadeMaxima As Short
        Public Property NotaCorteAprovacao As String
        Public Property Escolaridade As String

        ''' <summary>
        ''' Stays empty until CalcularHash runs, and Hash exposes it read-only, so only CalcularHash
        ''' sets it.
        ''' </summary>
        Private _hash As String

        Public ReadOnly Property Hash As String
            Get
                Return _hash
            End Get
        End Property

        ''' <summary>
        ''' Call this after the properties are filled, so that later edits show up as a differing
        ''' key.
        ''' </summary>
        Public Sub CalcularHash()
            Me._hash = MD5HashGenerator.GenerateKey(Me)
        End Sub

        Public Function Modificado() As Boolean
            ' With no stored key the object counts as unchanged, even if properties were set.
            ' Otherwise any difference between the fresh key and the stored one means the object
            ' was modified.
            If String.IsNullOrEmpty(Me._hash) Then
                Return False
            Else
                Return Not MD5HashGenerator.GenerateKey(Me) = Me._hash
            End If
        End Function
    End Class

End Class
