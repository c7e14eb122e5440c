' Loads HistoricoLotacao rows of transfer type E with service flag L and answers, per registration
' and contract, whether a transfer falls on the relevant side of a bimester's last day. The module
' also defines the parameter object that DAO Open methods receive. TransferenciaFuncionarioDAO
' fetches all matching rows once through Dapper and keeps them in _listaDados, so
' EhFuncionarioTransferido queries the database only on its first call on an instance.
' ParametrosMetodoOpen carries the bimesters, retroactive competence range, initial-load flag and
' lotações that callers fill before passing it to a DAO's Open.
Imports Dapper
Imports Torravo.AdmDados.Common.DAO
Imports FENRETEC.GPComum

Namespace GPComum
    Public Class TransferenciaFuncionarioDAO
        Inherits AbstractDAO(Of TransferenciaFuncionario)

        ''' <summary>
        ''' Cache of the rows returned by Open; stays Nothing until Open runs, and once filled
        ''' EhFuncionarioTransferido never reloads it, so a long-lived instance keeps answering from
        ''' the first snapshot.
        ''' </summary>
        Private _listaDados As List(Of TransferenciaFuncionario)
#Region "Construtores"

        'Prevendo o caso de eu precisar instanciar esse DAO com parametros vindo de outra Classe.
        Public Sub New()


        End Sub

#End Region

        ''' <summary>
        ''' Params is ignored; every call runs the same query and replaces the cache with its
        ''' result.
        ''' </summary>
        Public Overrides Function Open(Optional Params As Object = Nothing) _
            As System.Collections.Generic.List(Of TransferenciaFuncionario)

            Dim SQL As New System.Text.StringBuilder

            SQL.Append(" SELECT cdmatricula ")
            SQL.Append("	      ,sqContrato ")
            SQL.Append("	      ,inTransferencia ")
            SQL.Append("       ,DtTransferencia ")

            SQL.Append("  FROM HistoricoLotacao  ")
            ' Only rows with a positive registration and contract are kept, so lookups with zero
            ' or negative keys find nothing and return False.
            SQL.Append(" WHERE HistoricoLotacao.cdmatricula > 0 ")
            SQL.Append("   AND HistoricoLotacao.sqContrato > 0  ")
            'Exoneração
            SQL.Append("   AND HistoricoLotacao.TpTransferencia =  'E' ")
            SQL.Append("   AND HistoricoLotacao.inServico =  'L'  ")

            ' GetConnection with the GP key supplies the connection information, which Utils turns
            ' into a string SqlConnection accepts; the Using block closes the connection once
            ' Dapper has read the rows.
            Using objCon = New SqlClient.SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GP")))

                ' Dapper maps each column to the TransferenciaFuncionario property of the same
                ' name, ignoring case, and the buffered flag (True) reads every row into memory
                ' before the connection closes.
                _listaDados = objCon.Query(Of TransferenciaFuncionario)(SQL.ToString, Nothing, Nothing, True, Nothing, Nothing)


            End Using

            Return _listaDados

        End Function

        ''' <summary>
        ''' Returns True when any history row of the given registration and contract matches one of
        ''' the two cases below, and False otherwise, including when no row exists.
        ''' </summary>
        Public Function EhFuncionarioTransferido(CdMatricula As Int32, SqContrato As Int32, DtUtimoDiaBimestre As Date) As Boolean
            If _listaDados Is Nothing Then _listaDados = Open()
            Dim resultado = _listaDados.Where(Function(p) p.CdMatricula = CdMatricula And p.SqContrato = SqContrato)

            ' Count is converted to Boolean, so zero matching rows skips the loop and any nonzero
            ' count enters it.
            If resultado.Count Then
                For Each iten In resultado
                    ' And binds tighter than Or, so this reads as (D and dated on or before
                    ' DtUtimoDiaBimestre) or (O and dated after it): a D row on the last day
                    ' itself returns True, an O row on that same day does not, and any other
                    ' InTransferencia value never matches.
                    If iten.InTransferencia = "D" And iten.DtTransferencia <= DtUtimoDiaBimestre Or iten.InTransferencia = "O" And iten.DtTransferencia > DtUtimoDiaBimestre Then
                        Return True
                    End If
                Next
            End If
            Return False
        End Function
    End Class


    ''' <summary>
    ''' Mutable parameter bag passed as the Object argument of DAO Open methods;
    ''' ResultadoConcursoDao reads ListaBimestres, EhCargaInicial and the retroactive competence
    ''' range from it.
    ''' </summary>
    Public Class ParametrosMetodoOpen
        Implements ICloneable
#Region "Atributos"
        Private _DataReatrotivaDe As Date
        Private _DataReatrotivaAte As Date
        Private _LstDadosFolhaPagamento As List(Of DadosFolhaPagamento.FolhaPagamento)
        'Bimestre do ano
        Private _BimestreAtual As Integer
        'Lista de bimestres a serem processados.
        Private _ListaBimestres As List(Of Bimestre)
        'Compentencia inicial do bimestre para buscar dados retroativos

        Private _CompetenciaDeRetroativa As Date
        'Compentencia final do bimestre para buscar dados retroativos
        Private _CompetenciaAteRetroativa As Date
        Private _EhCargaInicial As Boolean
        Private _LotacoesUG As List(Of LotacaoUG)
        Private _UGSelecionada As String

#End Region

#Region "Propriedades"
        Public Property DataReatrotivaDe As Date
            Get
                Return _DataReatrotivaDe
            End Get
            Set(value As Date)
                _DataReatrotivaDe = value
            End Set
        End Property

        Public Property DataReatrotivaAte As Date
            Get
                Return _DataReatrotivaAte
            End Get
            Set(value As Date)
                _DataReatrotivaAte = value
            End Set
        End Property

        Public Property LstDadosFolhaPagamento As List(Of DadosFolhaPagamento.FolhaPagamento)
            Get
                Return _LstDadosFolhaPagamento
            End Get
            Set(value As List(Of DadosFolhaPagamento.FolhaPagamento))
                _LstDadosFolhaPagamento = value
            End Set
        End Property
        ''' <summary>
        ''' Not stored in the instance: each read returns the current accounting year from
        ''' clsBO_ParametrosSistema, so a clone and its original read the same value.
        ''' </summary>
        Public ReadOnly Property Ano As Integer
            Get
                Return clsBO_ParametrosSistema.anoContabil
            End Get
        End Property


        Public Property BimestreSelecionado As Integer
            Get
                Return _BimestreAtual
            End Get
            Set(value As Integer)
                _BimestreAtual = value
            End Set
        End Property

        Public Property ListaBimestres As List(Of Bimestre)
            Get
                Return _ListaBimestres
            End Get
            Set(value As List(Of Bimestre))
                _ListaBimestres = value
            End Set
        End Property

        Public Property CompetenciaDeRetroativa As Date
            Get
                Return _CompetenciaDeRetroativa
            End Get
            Set(value As Date)
                _CompetenciaDeRetroativa = value
            End Set
        End Property

        Public Property CompetenciaAteRetroativa As Date
            Get
                Return _CompetenciaAteRetroativa
            End Get
            Set(value As Date)
                _CompetenciaAteRetroativa = value
            End Set
        End Property

        Public Property EhCargaInicial As Boolean
            Get
                Return _EhCargaInicial
            End Get
            Set(value As Boolean)
                _EhCargaInicial = value
            End Set
        End Property
        Public Property LotacoesUG As List(Of LotacaoUG)
            Get
                Return _LotacoesUG
            End Get
            Set(value As List(Of LotacaoUG))
                _LotacoesUG = value
            End Set
        End Property

        Public Property UGSelecionada As String
            Get
                Return _UGSelecionada
            End Get
            Set(value As String)
                _UGSelecionada = value
            End Set
        End Property
#End Region
#Region "Metodos"

        ''' <summary>
        ''' Converts each text entry with CInt, so "3" becomes New Bimestre(3); a non-numeric entry
        ''' throws InvalidCastException, and an empty input list gives an empty result.
        ''' </summary>
        Public Shared Function ObterListaBimestres(listaStringBimestres As List(Of String)) As List(Of Bimestre)
            Dim NewListaBimestres As New List(Of Bimestre)


            For Each item In listaStringBimestres
                NewListaBimestres.Add(New Bimestre(CInt(item)))
            Next
            Return NewListaBimestres
        End Function
#End Region
#Region "Construtores"
        ''' <summary>
        ''' Only this constructor creates the payroll list; the two-argument constructor leaves
        ''' LstDadosFolhaPagamento as Nothing.
        ''' </summary>
        Public Sub New()
            Me.LstDadosFolhaPagamento = New List(Of DadosFolhaPagamento.FolhaPagamento)()
        End Sub

        Public Sub New(bimestreAtual As Integer,
                       listaBimestresSelecionados As List(Of Bimestre))


            Me._BimestreAtual = bimestreAtual

            ' Keeps the caller's list instance itself, so later changes the caller makes to it are
            ' seen here.
            Me._ListaBimestres = listaBimestresSelecionados

        End Sub
#End Region
#Region "Clone"
        ''' <summary>
        ''' MemberwiseClone is shallow: the clone gets its own copies of the dates, flags and
        ''' strings but shares the same List instances, so adding to a list through one object
        ''' changes the other.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return Me.MemberwiseClone
        End Function

#End Region
    End Class


End Namespace
