' Grava turns the reference code cdPara into the reference row's ID with its own
' clsSOLLERIOEstadoCivilBLL. It then writes through clsSOLLERIOEstadoCivilGPDAL inside a
' transaction, committing on True and rolling back otherwise. The list read returns the joined
' view of payroll codes and their targets. VerificaPeloIDTCPEEstadoCivil is the check that
' clsSOLLERIOEstadoCivilBLL.PodeExcluir relies on.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSU
Imports SULibrary.modSUSQL
Imports SULibrary.clsContainer

''' <summary>
''' Maps each payroll civil-status code (cdDe) to a row of SOLLERIO_ESTADO_CIVIL (IDPara), one mapping
''' row per code.
''' </summary>
Public Class clsSOLLERIOEstadoCivilGPBLL


    '*************************************************
    '* Define as propriedades
    '*************************************************
    Private glfID As Short
    Private glfcdDe As Short
    Private glfIDPara As Short
    Private glfcdPara As Short

    Private glfObjEstadoCivilBLL As New clsSOLLERIOEstadoCivilBLL
    Private glfObjEstadoCivilGPDAL As New clsSOLLERIOEstadoCivilGPDAL

    Public Property ID() As Short
        Get
            ID = glfID
        End Get
        Set(ByVal Value As Short)
            glfID = Value
        End Set
    End Property

    Public Property cdDe() As Short
        Get
            cdDe = glfcdDe
        End Get
        Set(ByVal Value As Short)
            glfcdDe = Value
        End Set
    End Property

    Public Property IDPara() As Short
        Get
            IDPara = glfIDPara
        End Get
        Set(ByVal Value As Short)
            glfIDPara = Value
        End Set
    End Property

    Public Property cdPara() As Short
        Get
            cdPara = glfcdPara
        End Get
        Set(ByVal Value As Short)
            glfcdPara = Value
        End Set
    End Property

    Public Function ObtemEstadoCivilGP() As clsContainer
        ObtemEstadoCivilGP = glfObjEstadoCivilGPDAL.ObtemListaEstadoCivilDePara
    End Function

    ''' <summary>
    ''' parID is a SOLLERIO_ESTADO_CIVIL ID; the result is True when any mapping row references it.
    ''' </summary>
    Public Function VerificaPeloIDTCPEEstadoCivil(ByVal parID As Short) As Boolean
        VerificaPeloIDTCPEEstadoCivil = glfObjEstadoCivilGPDAL.VerificaSeExiste(parID)
    End Function


    Public Function Grava() As Boolean

        glfObjEstadoCivilGPDAL.ID = ID
        glfObjEstadoCivilGPDAL.cdDe = cdDe
        ' The IDPara property is not read here, because the target is always resolved from cdPara.
        ' If cdPara 2 is found with ID 9, IDPara becomes 9 and the mapping is inserted or updated.
        ' A cdPara of 0 or an unknown code leaves IDPara at 0, and the data-access Grava then
        ' deletes the mapping when ID is above 0.
        glfObjEstadoCivilGPDAL.IDPara = 0
        If cdPara > 0 Then
            If glfObjEstadoCivilBLL.ObtemEstadoCivil(cdPara) Then
                glfObjEstadoCivilGPDAL.IDPara = glfObjEstadoCivilBLL.ID
            End If
        End If

        supBeginTrans()

        Grava = glfObjEstadoCivilGPDAL.Grava

        If Grava = True Then
            supCommitTrans()
        Else
            supRollback()
        End If

    End Function

    Public Function Exclui() As Boolean
        supBeginTrans()

        glfObjEstadoCivilGPDAL.ID = ID

        Exclui = glfObjEstadoCivilGPDAL.Exclui

        If Exclui = True Then
            supCommitTrans()
        Else
            supRollback()
        End If

    End Function


End Class
