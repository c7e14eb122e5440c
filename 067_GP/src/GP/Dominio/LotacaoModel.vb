' Holds one lotação record as a DominioBase subclass, with private fields behind properties and
' attributes on them: Id carries Identity and PrimaryKey, and CdOrganograma and CdLotacao carry
' UniqueKey. Three ValueOnSave functions derive a value from a property instead of returning it
' unchanged. CdLotacao and NrNivel both come from the same supTiraMascara call on CdLotacao: the
' first keeps the text it returns, and the second keeps what the call leaves in its second
' argument. NmLotacao is limited to 50 characters. The derived level ignores the stored _NrNivel,
' so CdLotacao alone decides it.
Imports SULibrary.modSULIB

Namespace GP.Dominio
    Public Class LotacaoModel
        Inherits DominioBase

        '============================================================================
        '== Campos ==================================================================

        ''' <summary>
        ''' Chave primária da lotação (tabela PJLOTACAO)
        ''' </summary>
        Private _Id As Integer

        ''' <summary>
        ''' Código do organograma ao qual a lotação pertence
        ''' </summary>
        Private _CdOrganograma As Integer

        ''' <summary>
        ''' Código da lotação
        ''' </summary>
        Private _CdLotacao As String

        ''' <summary>
        ''' Nome da lotação
        ''' </summary>
        Private _NmLotacao As String

        ''' <summary>
        ''' Sigla da lotação
        ''' </summary>
        Private _SgLotacao As String

        ''' <summary>
        ''' Nível de hierarquico
        ''' </summary>
        Private _NrNivel As Integer

        ''' <summary>
        ''' Códgio ded local contábil
        ''' </summary>
        Private _CdLocalContabil As Decimal

        ''' <summary>
        ''' Código de local
        ''' </summary>
        Private _CdLocal As Integer

        ''' <summary>
        ''' Descritor do local
        ''' </summary>
        Private _DsLocal As String

        ''' <summary>
        ''' Código da fonte de recurso
        ''' </summary>
        Private _CdFonteRecurso As Long

        ''' <summary>
        ''' Código da Aplicação
        ''' </summary>
        Private _CdAplicacao As Long

        ''' <summary>
        ''' Código de despesa
        ''' </summary>
        Private _CdDespesa As Long

        ''' <summary>
        ''' Unidade gestora que a lotação pertence
        ''' </summary>
        Private _CdUnidadeGestora As Integer

        ''' <summary>
        ''' Descrição da lotação
        ''' </summary>
        Private _DsLotacao As String

        ''' <summary>
        ''' Sequencial do indicador funcional
        ''' </summary>
        Private _SqIndicadorFuncional As Integer

        ''' <summary>
        ''' _Ug and _PermiteInformarUG have no summary, and together with _DsLocal they back the
        ''' three properties marked NotPersist.
        ''' </summary>
        Private _Ug As String

        Private _PermiteInformarUG As Boolean

        '============================================================================
        '== Seção da Criação de Propriedades automáticas ============================

        <Identity>
        <PrimaryKey>
        Public Property [Id] As Integer
            Get
                Return _Id
            End Get
            Set(ByVal value As Integer)
                _Id = value
            End Set
        End Property

        ''' <summary>
        ''' Both CdOrganograma and CdLotacao carry UniqueKey, while Id alone carries Identity and
        ''' PrimaryKey.
        ''' </summary>
        <UniqueKey>
        Public Property [CdOrganograma] As Integer
            Get
                Return _CdOrganograma
            End Get
            Set(ByVal value As Integer)
                _CdOrganograma = value
            End Set
        End Property

        <UniqueKey>
        Public Property [CdLotacao] As String
            Get
                Return _CdLotacao
            End Get
            Set(ByVal value As String)
                _CdLotacao = value
            End Set
        End Property
        ''' <summary>
        ''' Returns only the text supTiraMascara gives back for CdLotacao. Nivel is a local that
        ''' receives the call's second argument and is then dropped, because ValueOnSaveNrNivel
        ''' repeats the same call to get that value.
        ''' </summary>
        Public Function ValueOnSaveCdLotacao() As String
            Dim Nivel As Integer = 0
            Return supTiraMascara(CdLotacao, Nivel)
        End Function

        Public Property [NmLotacao] As String
            Get
                Return _NmLotacao
            End Get
            Set(ByVal value As String)
                _NmLotacao = value
            End Set
        End Property
        ''' <summary>
        ''' Keeps NmLotacao within 50 characters. A name of 50 characters or fewer is returned
        ''' unchanged. A 62-character name is first passed to DominioUtil.AbreviaNomes with limit
        ''' 50, and that result is then cut with Mid from position 1 to at most 50 characters, so
        ''' the limit holds even if the abbreviation is still longer.
        ''' </summary>
        Public Function ValueOnSaveNmLotacao() As String
            ' NmLotacao must be assigned before this runs, since Length is read straight from it.
            If (NmLotacao.Length() > 50) Then
                Return Mid(DominioUtil.AbreviaNomes(NmLotacao, 50), 1, 50)
            End If
            Return NmLotacao
        End Function

        Public Property [SgLotacao] As String
            Get
                Return _SgLotacao
            End Get
            Set(ByVal value As String)
                _SgLotacao = value
            End Set
        End Property

        Public Property [NrNivel] As Integer
            Get
                Return _NrNivel
            End Get
            Set(ByVal value As Integer)
                _NrNivel = value
            End Set
        End Property
        ''' <summary>
        ''' Derives the level from CdLotacao, not from the stored _NrNivel. The value returned by
        ''' supTiraMascara is discarded and only what the call leaves in Nivel is returned, so the
        ''' result stays 0 if the call does not write to it.
        ''' </summary>
        Public Function ValueOnSaveNrNivel() As Integer
            Dim Nivel As Integer = 0
            supTiraMascara(CdLotacao, Nivel)
            Return Nivel
        End Function

        ''' <summary>
        ''' Não é usado a partir da versão 7.0.0
        ''' </summary>
        Public Property [CdLocalContabil] As Decimal
            Get
                Return _CdLocalContabil
            End Get
            Set(ByVal value As Decimal)
                _CdLocalContabil = value
            End Set
        End Property

        ''' <summary>
        ''' Não é usado a partir da versão 7.0.0
        ''' </summary>
        Public Property [CdLocal] As Integer
            Get
                Return _CdLocal
            End Get
            Set(ByVal value As Integer)
                _CdLocal = value
            End Set
        End Property

        <NotPersist>
        Public Property [DsLocal] As String
            Get
                Return _DsLocal
            End Get
            Set(ByVal value As String)
                _DsLocal = value
            End Set
        End Property

        Public Property [CdFonteRecurso] As Long
            Get
                Return _CdFonteRecurso
            End Get
            Set(ByVal value As Long)
                _CdFonteRecurso = value
            End Set
        End Property

        Public Property [CdAplicacao] As Long
            Get
                Return _CdAplicacao
            End Get
            Set(ByVal value As Long)
                _CdAplicacao = value
            End Set
        End Property

        Public Property [CdDespesa] As Long
            Get
                Return _CdDespesa
            End Get
            Set(ByVal value As Long)
                _CdDespesa = value
            End Set
        End Property

        Public Property [CdUnidadeGestora] As Integer
            Get
                Return _CdUnidadeGestora
            End Get
            Set(ByVal value As Integer)
                _CdUnidadeGestora = value
            End Set
        End Property

        Public Property [DsLotacao] As String
            Get
                Return _DsLotacao
            End Get
            Set(ByVal value As String)
                _DsLotacao = value
            End Set
        End Property

        Public Property [SqIndicadorFuncional] As Integer
            Get
                Return _SqIndicadorFuncional
            End Get
            Set(ByVal value As Integer)
                _SqIndicadorFuncional = value
            End Set
        End Property

        ''' <summary>
        ''' Ug holds text alongside the Integer CdUnidadeGestora, and nothing in this class copies
        ''' one into the other.
        ''' </summary>
        <NotPersist>
        Public Property [Ug] As String
            Get
                Return _Ug
            End Get
            Set(ByVal value As String)
                _Ug = value
            End Set
        End Property

        ''' <summary>
        ''' PermiteInformarUG is a plain Boolean with no logic here and reads False until it is set.
        ''' </summary>
        <NotPersist>
        Public Property [PermiteInformarUG] As Boolean
            Get
                Return _PermiteInformarUG
            End Get
            Set(ByVal value As Boolean)
                _PermiteInformarUG = value
            End Set
        End Property

    End Class
End Namespace
