' Declares part of a controller class: a value-type record of code, number and text fields, plus
' control fields declared WithEvents so that Handles clauses in the class can receive their
' events.
Option Explicit On

Imports Torravo.GP.Comum
Imports SUControls


Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' As a Structure, each assignment copies every field, so changing a copy leaves the stored
    ''' original unchanged.
    ''' </summary>
    Friend Structure typConcurso
        Public cdTipoConcurso As String
        Public cdNroAno As Double
        Public cdCargo As Short
        Public dsCargo As String
        Public idCargoFuncao As Integer
        Public cdFuncao As String
        Public dsFuncao As String
        Public cdInscricao As Double
        Public dtInclusao As String
    End Structure


    ''' <summary>
    ''' These fields are interface types, and WithEvents moves the handlers when a field is
    ''' reassigned: they detach from the old control and attach to the new one.
    ''' </summary>
    Public WithEvents chkInFolhaPonto As SUControls.ISUCheckBox
    Public WithEvents cmdIndicadorFuncional As SUControls.ISUCommandButton
    Public WithEvents cmdLivres As SUControls.ISUCommandButton
    Public WithEvents cmdOKCopia As SUControls.ISUCommandButton
    Public WithEvents chkinContribuiINSS As SUControls.ISUCheckBox
    Public WithEvents chkPossuiBenSegDes As SUControls.ISUCheckBox
    Public WithEvents chkPossuiAcaoFiscal As SUControls.ISUCheckBox
    Public WithEvents chkPagaDiaDesligamento As SUControls.ISUCheckBox
    Public WithEvents mskDtInclusao As SUControls.ISUMask

    Public WithEvents fraProcessoJudicial As SUControls.ISUFrame
    Public WithEvents lblMatriculaEsocial As SUControls.ISULabel

    'BBS-#13472 19/07/2018

End Class
