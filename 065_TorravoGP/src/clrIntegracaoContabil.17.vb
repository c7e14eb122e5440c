' Holds the per-instance working state of a controller: string fields, a selection object, two
' event-bound form controls, and a value-type record that groups one movement line's codes,
' description, natural type and amount, while the constructor passes the form on to the base
' controller.
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio
Imports GP.dao
Imports GP.Global
Imports eSocialFila
Imports System.Data.OleDb
Imports GP.eSocialFilaManagerMod
Imports GP.CalculoMod

Partial Public Class clrIntegracaoContabil
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Created together with the instance, so it is never Nothing when code first reads it.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Every string field starts as "" rather than Nothing, so concatenation and comparisons work
    ''' before any value is assigned.
    ''' </summary>
    Dim locExercicio As String = "", LocMascara As String = "", locTrabalho As String = ""
    Dim locNmUsuario As String = ""
    Dim locchave As String = ""
    Dim locCampoTrabalho As String = ""
    Dim LinhaArquivo As String = "", locLinha As String = ""
    Dim locCtaCorrente As String = ""
    Dim LocNomeTabela As String = "", LocNomeTabelaWork As String = "", LocCdLotacao As String = ""
    Dim locTabelaWork As String = ""
    Dim LocdtInicioProvisao As String = ""
    Dim locTabelaWorkSele As String = ""
    Dim LocTabelaVariavelWork As String = ""
    Dim locTamanhoMascaraAux As String = ""


    ''' <summary>
    ''' The form must reach the base controller first, since the base constructor runs before any
    ''' field or control here is used.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)


    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses receive this control's events once it is assigned; until
    ''' then it is Nothing.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents chkFolha As SUControls.ISUCheckBox

    ''' <summary>
    ''' Being a Structure, each assignment copies the whole record, so changing a copy leaves the
    ''' original unchanged.
    ''' </summary>
    Friend Structure TypMovimentoContabilidade
        Dim cdLotacao As String
        Dim nmLotacao As String
        Dim cdVerba As Short
        Dim cdVerbaRetencao As Short
        Dim DsVerba As String
        Dim cdFilial As Short
        Dim CdTipoClassificacao As String
        Dim dsTipoClassificacao As String
        Dim dtLancamento As String
        Dim idLancamento As Short
        Dim tpNatureza As String
        ''' <summary>
        ''' Amounts are stored as Double, so sums of many lines can carry small binary rounding
        ''' differences.
        ''' </summary>
        Dim vlLotacao As Double
        Dim dsVariavel As String
        Dim dsConta As String
        Dim dsContaContabil As String
        Dim tpRegistro As String
        Dim cdLocalContabil As Double
        Dim nrSequenciaIndicadorContabil As Short
    End Structure


End Class
