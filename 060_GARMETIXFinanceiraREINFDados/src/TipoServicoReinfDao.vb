' Seeds and reads TIPO_SERVICO_REINF from a fixed array of 31 code and description pairs.
' InsereDadosIniciais adds only the codes the table lacks, so it can run again without duplicating
' rows. ObterTiposServicoReinf and Obter read the table back, and both store and look up codes as
' Double, parsed from the array's strings. The class keeps no per-call state.
Imports GARMETIX.Financeira.REINF.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Os tipos de serviço do EFD-Reinf (tabela 06 do leiaute, serviços prestados mediante cessão de
''' mão de obra ou empreitada) na tabela TIPO_SERVICO_REINF.
''' </summary>
Public Class TipoServicoReinfDao
    Implements ITipoServicoReinfDao

    ''' <summary>Os códigos e descrições da tabela 06 do leiaute do EFD-Reinf.</summary>
    Private Shared ReadOnly TiposServico As String(,) = {
        {"100000001", "Limpeza, conservação ou zeladoria"},
        {"100000002", "Vigilância ou segurança"},
        {"100000003", "Construção civil"},
        {"100000004", "Serviços de natureza rural"},
        {"100000005", "Digitação"},
        {"100000006", "Preparação de dados para processamento"},
        {"100000007", "Acabamento"},
        {"100000008", "Embalagem"},
        {"100000009", "Acondicionamento"},
        {"100000010", "Cobrança"},
        {"100000011", "Coleta ou reciclagem de lixo ou de resíduos"},
        {"100000012", "Copa"},
        {"100000013", "Hotelaria"},
        {"100000014", "Corte e ligação de serviços públicos"},
        {"100000015", "Distribuição"},
        {"100000016", "Treinamento e ensino"},
        {"100000017", "Entrega de contas e de documentos"},
        {"100000018", "Ligação de medidores"},
        {"100000019", "Leitura de medidores"},
        {"100000020", "Manutenção de instalações, de máquinas ou de equipamentos"},
        {"100000021", "Montagem"},
        {"100000022", "Operação de máquinas, de equipamentos e de veículos"},
        {"100000023", "Operação de pedágio ou de terminal de transporte"},
        {"100000024", "Operação de transporte de passageiros"},
        {"100000025", "Portaria, recepção ou ascensorista"},
        {"100000026", "Recepção, triagem ou movimentação de materiais"},
        {"100000027", "Promoção de vendas ou de eventos"},
        {"100000028", "Secretaria e expediente"},
        {"100000029", "Saúde"},
        {"100000030", "Telefonia ou telemarketing"},
        {"100000031", "Trabalho temporário na forma da Lei nº 6.019, de janeiro de 1974"}}

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>Grava os tipos da tabela 06 que ainda não estão na tabela; False se uma gravação falha.</summary>
    Public Function InsereDadosIniciais(DB As DAODatabase) As Boolean Implements ITipoServicoReinfDao.InsereDadosIniciais
        ' GetUpperBound(0) is 30, the last row index, so the loop visits all 31 pairs. Column 0
        ' holds the code and column 1 the description.
        For i = 0 To TiposServico.GetUpperBound(0)
            ' Converts the text to a number, for example "100000001" to 100000001.0, so it matches
            ' the Double that Obter takes.
            Dim codigo = CDbl(TiposServico(i, 0))
            ' AndAlso means the insert runs only when the count is 0. A code that is already
            ' present is left alone, even if its stored description differs.
            If supValorSQLParametros("SELECT COUNT(*) FROM TIPO_SERVICO_REINF WHERE CD_TIPOSERVICO = ?", DB, codigo) = 0 AndAlso
               Not supExecutaSQLParametros("INSERT INTO TIPO_SERVICO_REINF (CD_TIPOSERVICO, DS_TIPOSERVICO) VALUES (?, ?)", DB, codigo, TiposServico(i, 1)) Then
                ' Stops at the first failed insert. Rows inserted earlier in the loop stay in the
                ' table.
                Return False
            End If
        Next
        ' Also returned when every code was already present and nothing was inserted.
        Return True
    End Function

    Public Function ObterTiposServicoReinf(DB As DAODatabase) As List(Of TipoServicoReinf) Implements ITipoServicoReinfDao.ObterTiposServicoReinf
        ' Rows come ordered by code, so the list follows the table-06 numbering.
        Return supEnumeraSQL(Of TipoServicoReinf)("SELECT CD_TIPOSERVICO, DS_TIPOSERVICO FROM TIPO_SERVICO_REINF ORDER BY CD_TIPOSERVICO", 512, DB).ToList
    End Function

    Public Function Obter(parCodigo As Double, parDataBasePA As DAODatabase) As TipoServicoReinf Implements ITipoServicoReinfDao.Obter
        ' Returns Nothing when the code is not in the table.
        Return supEnumeraSQLParametros(Of TipoServicoReinf)("SELECT CD_TIPOSERVICO, DS_TIPOSERVICO FROM TIPO_SERVICO_REINF WHERE CD_TIPOSERVICO = ?", parDataBasePA, parCodigo).FirstOrDefault
    End Function

End Class
