' Checks request fields and then hands each operation to one clsHistoricoVerbaRejeitadaDAL
' instance. The properties have no storage of their own: they read and write that DAL object, so
' the values set here are the ones its SQL uses. Each public operation checks its fields in a
' fixed order and stops at the first failure. On failure it stores a message in Erro and returns
' Nothing or False. Callers set the properties, call an operation, test its return value, and read
' Erro only when that value shows a failure.
Imports VBLibrary
Imports SULibrary

Public Class clsHistoricoVerbaRejeitadaBLL
    ''' <summary>
    ''' Holds the whole record state for this object: competence, verba, type, enrolment, contract
    ''' and value all live here.
    ''' </summary>
    Private glfObjHistVerbaRejeitadaDAL As New clsHistoricoVerbaRejeitadaDAL
    ''' <summary>
    ''' Holds the most recent validation message. The operations below assign it but never set it
    ''' back to empty, so only the return value tells whether the current call failed.
    ''' </summary>
    Private glfErro As String

    Public Sub New()
        glfErro = ""
    End Sub

    Public ReadOnly Property Erro() As String
        Get
            Erro = glfErro
        End Get
    End Property

    Public Property Competencia() As Date
        Get
            Competencia = glfObjHistVerbaRejeitadaDAL.Competencia
        End Get
        Set(ByVal Value As Date)
            glfObjHistVerbaRejeitadaDAL.Competencia = Value
        End Set
    End Property

    Public Property IDVerba() As Integer
        Get
            IDVerba = glfObjHistVerbaRejeitadaDAL.IDVerba
        End Get
        Set(ByVal pValue As Integer)
            glfObjHistVerbaRejeitadaDAL.IDVerba = pValue
        End Set
    End Property

    Public Property IndicadorTipo() As Short
        Get
            IndicadorTipo = glfObjHistVerbaRejeitadaDAL.IndicadorTipo
        End Get
        Set(ByVal pValue As Short)
            glfObjHistVerbaRejeitadaDAL.IndicadorTipo = pValue
        End Set
    End Property

    Public Property cdMatricula() As Integer
        Get
            cdMatricula = glfObjHistVerbaRejeitadaDAL.cdMatricula
        End Get
        Set(ByVal pValue As Integer)
            glfObjHistVerbaRejeitadaDAL.cdMatricula = pValue
        End Set
    End Property

    Public Property sqContrato() As Short
        Get
            sqContrato = glfObjHistVerbaRejeitadaDAL.sqContrato
        End Get
        Set(ByVal pValue As Short)
            glfObjHistVerbaRejeitadaDAL.sqContrato = pValue
        End Set
    End Property

    Public Property Valor() As Double
        Get
            Valor = glfObjHistVerbaRejeitadaDAL.Valor
        End Get
        Set(ByVal Value As Double)
            glfObjHistVerbaRejeitadaDAL.Valor = Value
        End Set
    End Property


    ''' <summary>
    ''' Lists the employee detail rows for one competence, verba and type. It needs a valid
    ''' Competencia and an IDVerba above zero. Otherwise it returns Nothing with Erro set, and the
    ''' DAL is not called.
    ''' </summary>
    Public Function ObtemHistoricoVerbaRejeitadaPelaCompetenciaVerba() As clsContainer
        ObtemHistoricoVerbaRejeitadaPelaCompetenciaVerba = Nothing

        If Not IsDate6(Competencia) Then
            glfErro = "Campo competência deve ser informado ou ser uma data válida"
        Else
            If IDVerba <= 0 Then
                glfErro = "Campo Verba deve ser informado"
            Else
                ' An unset or negative type becomes 1 and is written through to the DAL object. It
                ' stays 1 for later calls, so a type of 0 filters the query on INDICADOR_TIPO = 1.
                If IndicadorTipo <= 0 Then
                    IndicadorTipo = 1
                End If

                ObtemHistoricoVerbaRejeitadaPelaCompetenciaVerba = glfObjHistVerbaRejeitadaDAL.ObtemHistoricoVerbaRejeitadaPelaCompetenciaVerba
            End If
        End If
    End Function

    ''' <summary>
    ''' Only the competence is checked. The DAL query lists the distinct verbas for the competence
    ''' and type, so IDVerba is not needed.
    ''' </summary>
    Public Function ObtemHistoricoVerbaRejeitadaPelaCompetencia() As clsContainer
        ObtemHistoricoVerbaRejeitadaPelaCompetencia = Nothing

        If Not IsDate6(Competencia) Then
            glfErro = "Campo competência deve ser informado ou ser uma data válida"
        Else
            If IndicadorTipo <= 0 Then
                IndicadorTipo = 1
            End If

            ObtemHistoricoVerbaRejeitadaPelaCompetencia = glfObjHistVerbaRejeitadaDAL.ObtemHistoricoVerbaRejeitadaPelaCompetencia
        End If
    End Function

    ''' <summary>
    ''' These checks reject only zero, unlike the "&lt;= 0" checks elsewhere. A negative enrolment,
    ''' contract or verba reaches the query unchanged.
    ''' </summary>
    Public Function ObtemPelaMatriculaCompetenciaVerbaTipo() As clsContainer
        ObtemPelaMatriculaCompetenciaVerbaTipo = Nothing

        If Not IsDate6(Competencia) Then
            glfErro = "Campo competência deve ser informado ou ser uma data válida"
        Else
            If cdMatricula = 0 Then
                glfErro = "Campo código de matricula deve ser informado"
            Else
                If sqContrato = 0 Then
                    glfErro = "Campo sequência de contrato deve ser informado"
                Else
                    If IDVerba = 0 Then
                        glfErro = "Campo código da verba deve ser informado"
                    Else
                        If IndicadorTipo <= 0 Then
                            IndicadorTipo = 1
                        End If

                        ObtemPelaMatriculaCompetenciaVerbaTipo = glfObjHistVerbaRejeitadaDAL.ObtemPelaMatriculaCompetenciaVerbaTipo
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' All five fields must be positive. A Valor of 0 or -10.5 is refused before anything is
    ''' written. IndicadorTipo is not defaulted here, so the DAL insert stores whatever type is
    ''' currently set, including 0.
    ''' </summary>
    Public Function Grava() As Boolean
        Grava = False

        If Not IsDate6(Competencia) Then
            glfErro = "Campo competência deve ser informado ou ser uma data válida"
        Else
            If IDVerba <= 0 Then
                glfErro = "Campo Verba deve ser informado"
            Else
                If cdMatricula <= 0 Then
                    glfErro = "Campo Matrícula deve ser informado"
                Else
                    If sqContrato <= 0 Then
                        glfErro = "Campo Sequência de contrato deve ser informado"
                    Else
                        If Valor <= 0 Then
                            glfErro = "Campo valor deve ser informado"
                        Else
                            Grava = glfObjHistVerbaRejeitadaDAL.Grava
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Only the competence is needed: the DAL removes every detail and header row for that month.
    ''' </summary>
    Public Function ExcluiPorCompetencia() As Boolean
        ExcluiPorCompetencia = False

        If Not IsDate6(Competencia) Then
            glfErro = "Campo competência deve ser informado ou ser uma data válida"
        Else
            ExcluiPorCompetencia = glfObjHistVerbaRejeitadaDAL.ExcluiPorCompetencia
        End If
    End Function

    ''' <summary>
    ''' Enrolment and contract must be positive. IDVerba is not checked because the DAL delete spans
    ''' every verba of the competence for that contract.
    ''' </summary>
    Public Function ExcluiPorCompetenciaMatricula() As Boolean
        ExcluiPorCompetenciaMatricula = False

        If Not IsDate6(Competencia) Then
            glfErro = "Campo competência deve ser informado ou ser uma data válida"
        Else
            If cdMatricula <= 0 Then
                glfErro = "Campo Matrícula deve ser informado"
            Else
                If sqContrato <= 0 Then
                    glfErro = "Campo Sequência de contrato deve ser informado"
                Else
                    ExcluiPorCompetenciaMatricula = glfObjHistVerbaRejeitadaDAL.ExcluiPorCompetenciaMatricula
                End If
            End If
        End If
    End Function

End Class
