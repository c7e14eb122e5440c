''' <summary>
''' Holds the data types that the two justification controllers work with. clsJustificativaAltera
''' pairs one transmitted event with its list of differences. That list stays Nothing until
''' AdicionaDiferencas or the setter fills it. AdicionaDiferencas appends a new
''' clsFENRETEC_DiferencaArquivo built from the six fields of each incoming item, so later calls add
''' to earlier ones and duplicates are kept. The alteration controller reads the first difference of
''' the first entry, so an entry must have at least one difference before its form loads.
''' clsJustificativaCancela carries only a record id, and the two list classes are plain typed lists
''' used as the controllers' Justificativas.
''' </summary>
Public Class clsEsfingeJustificativaRepository
    Public Class clsJustificativaAltera
        Private _eventoTransmitido As clsFENRETEC_RegistroEsfingeRepository.clsEventoTransmitido
        Private _ListaDiferencas As clsFENRETEC_ListaDiferencaArquivo

        Public Property eventoTransmitido As clsFENRETEC_RegistroEsfingeRepository.clsEventoTransmitido
            Get
                Return _eventoTransmitido
            End Get
            Set(ByVal value As clsFENRETEC_RegistroEsfingeRepository.clsEventoTransmitido)
                _eventoTransmitido = value
            End Set
        End Property

        Public Property ListaDiferencas As clsFENRETEC_ListaDiferencaArquivo
            Get
                Return _ListaDiferencas
            End Get
            Set(ByVal value As clsFENRETEC_ListaDiferencaArquivo)
                _ListaDiferencas = value
            End Set
        End Property

        Public Sub New(ByVal eventoTransmitido As clsFENRETEC_RegistroEsfingeRepository.clsEventoTransmitido)
            Me.eventoTransmitido = eventoTransmitido
        End Sub

        Friend Sub AdicionaDiferencas(ByVal listaDiferenca As clsFENRETEC_ListaDiferencaArquivo)

            If IsNothing(ListaDiferencas) Then ListaDiferencas = New clsFENRETEC_ListaDiferencaArquivo

            For Each dif In listaDiferenca
                ListaDiferencas.Add(New clsFENRETEC_DiferencaArquivo(dif.Ordem, dif.Assunto, dif.Tabela, dif.Campo, dif.ValorOriginal, dif.ValorAlterado))
            Next
        End Sub
    End Class

    Public Class clsJustificativaCancela
        Private _IdRegistroOcorre As Integer
        Public Sub New(ByVal idRegistroOcorre As Integer)
            Me.IdRegistroOcorre = idRegistroOcorre
        End Sub
        Public Property IdRegistroOcorre As Integer
            Get
                Return _IdRegistroOcorre
            End Get
            Set(ByVal value As Integer)
                _IdRegistroOcorre = value
            End Set
        End Property
    End Class

    Public Class clsListaJustificativaAltera
        Inherits List(Of clsJustificativaAltera)
    End Class

    Public Class clsListaJustificativaCancela
        Inherits List(Of clsJustificativaCancela)
    End Class
End Class
