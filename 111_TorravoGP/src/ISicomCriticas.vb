' Declares the contract for collecting SICOM findings per layout. Blocking findings go through
' AdicionarCriticaImpeditiva, and ordinary ones go through AdicionarCritica with an identifier and
' field name; ExisteCriticaImpeditiva and ExisteCritica then query each layout. Each ValidarCampos
' member checks one layout's rows, and ValidarParametrizacaoObrigatorias checks a company's setup
' for a competence range.
Imports SULibrary
Imports VBLibrary

<VB6AnnotationAttribute(UseClassSuffix:=True)>
Interface ISicomCriticas

    ''' <summary>The findings (CriticasImpeditivas, Criticas) that Inicializa starts and the report reads.</summary>
    ReadOnly Property Container As clsContainer
    ''' <summary>The layouts' numbers, as AdicionarCritica's parCdLayout takes them.</summary>
    ReadOnly Property IDE As Short
    ReadOnly Property PESSOA As Short
    ReadOnly Property TEREM As Short
    ReadOnly Property FLPGO As Short
    ReadOnly Property RESPINF As Short
    ReadOnly Property VIAP As Short
    ReadOnly Property AFAST As Short
    Sub Inicializa()
    Sub AdicionarCriticaImpeditiva(parCdLayout As Short, parMemCritica As String)
    Sub AdicionarCritica(parCdLayout As Short, identificador As Object, parnmCampo As String, parMemCritica As String)
    Function PossuiCriticas() As Boolean
    Function ValidarParametrizacaoObrigatorias(parcdEmpresa As Integer, parDtCompetencia As String, parDtCompetenciaFinal As String, Optional parStringVerbasTCE As String = "", Optional parStringVerbasTCETODOS As String = "", Optional parStringVerbasFFCompetencia As String = "", Optional parStringVerbasDescontoTCE As String = "", Optional parStringVerbasDescontoTCETODOS As String = "", Optional parStringVerbasDescontoFFCompetencia As String = "") As Boolean
    Sub ValidarCamposIDE(Snpdados As DAORecordset)
    Sub ValidarCamposPESSOA(Snpdados As DAORecordset)
    Sub ValidarCamposTEREM(Snpdados As DAORecordset)
    Sub ValidarCamposFLPGO(Snpdados As DAORecordset)
    Sub ValidarCamposRESPINF(Snpdados As DAORecordset)
    ''' <summary>
    ''' parTipoLayout is ByRef, so a variable passed here is open to change by the implementation.
    ''' </summary>
    Function ExisteCriticaImpeditiva(ByRef parTipoLayout As Short) As Boolean
    Function ExisteCritica(ByRef parTipoLayout As Short) As Boolean
    Sub Finaliza()
    ''' <summary>
    ''' Unlike the other ValidarCampos members, the AFAST check takes its rows as a clsContainer
    ''' rather than a DAORecordset.
    ''' </summary>
    Sub ValidarCamposAFAST(ByVal Snpdados As clsContainer)
End Interface
