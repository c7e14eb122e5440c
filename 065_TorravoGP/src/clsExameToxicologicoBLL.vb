' Forwards every field, and the load, lookup, save and delete calls, to one
' clsExameToxicologicoDAL instance, which holds all the record's state. It also decides whether a
' cargo needs the exam, by looking for the cargo's CBO code in a fixed list. It decides whether a
' registration and contract lack the exam by combining that check with the DAL's exam count.
Option Explicit On
Option Strict Off
Public Class clsExameToxicologicoBLL
    Private glfObjExameToxicologicoDAL As New clsExameToxicologicoDAL
    Private glfErro As String = ""


    ''' <summary>
    ''' True when glfErro holds text; ObtemErro returns that text.
    ''' </summary>
    Public Function TemErro() As Boolean
        TemErro = (glfErro <> "")
    End Function

    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    Public Property cdMatricula() As Integer
        Get
            cdMatricula = glfObjExameToxicologicoDAL.cdMatricula
        End Get
        Set(value As Integer)
            glfObjExameToxicologicoDAL.cdMatricula = value
        End Set
    End Property

    Public Property sqContrato() As Short
        Get
            sqContrato = glfObjExameToxicologicoDAL.Sqcontrato
        End Get
        Set(value As Short)
            glfObjExameToxicologicoDAL.Sqcontrato = value
        End Set
    End Property

    Public Property CODIGO_EXAME_TOXICOLOGICO() As String
        Get
            CODIGO_EXAME_TOXICOLOGICO = glfObjExameToxicologicoDAL.CODIGO_EXAME_TOXICOLOGICO
        End Get
        Set(value As String)
            glfObjExameToxicologicoDAL.CODIGO_EXAME_TOXICOLOGICO = value
        End Set
    End Property

    Public Property DATA_EXAME_MEDICO() As String
        Get
            DATA_EXAME_MEDICO = glfObjExameToxicologicoDAL.DATA_EXAME_MEDICO
        End Get
        Set(value As String)
            glfObjExameToxicologicoDAL.DATA_EXAME_MEDICO = value
        End Set
    End Property

    Public Property CNPJ_LABORATORIO() As String
        Get
            CNPJ_LABORATORIO = glfObjExameToxicologicoDAL.CNPJ_LABORATORIO
        End Get
        Set(value As String)
            glfObjExameToxicologicoDAL.CNPJ_LABORATORIO = value
        End Set
    End Property

    Public Property NUMERO_CRM_MEDICO() As String
        Get
            NUMERO_CRM_MEDICO = glfObjExameToxicologicoDAL.NUMERO_CRM_MEDICO
        End Get
        Set(value As String)
            glfObjExameToxicologicoDAL.NUMERO_CRM_MEDICO = value
        End Set
    End Property
    Public Property UF_CRM_MEDICO() As String
        Get
            UF_CRM_MEDICO = glfObjExameToxicologicoDAL.UF_CRM_MEDICO
        End Get
        Set(value As String)
            glfObjExameToxicologicoDAL.UF_CRM_MEDICO = value
        End Set
    End Property

    Public Sub ObtemExame()
        glfObjExameToxicologicoDAL.ObtemExame()
    End Sub
    Public Sub ConsultaTabela()
        glfObjExameToxicologicoDAL.ConsultaTabela()
    End Sub
    ''' <summary>
    ''' Returns the DAL's result untyped, as Object, as Exclui does too.
    ''' </summary>
    Public Function Grava()
        Return glfObjExameToxicologicoDAL.Grava
    End Function

    Public Function Exclui()
        Return glfObjExameToxicologicoDAL.Exclui
    End Function

    'verifica se relaciona exame toxicologico com cargo
    Public Function VerificaCargoExameToxicologico(ByVal pcdCargo As Short) As Boolean
        ' InStr returns the 1-based position of the cargo's CBO code in the space-separated list,
        ' or 0 if it is absent. For example, 782310 is found at 1 and 782515 at 43, and both give
        ' True.
        VerificaCargoExameToxicologico = False
        If InStr(1, "782310 782320 782405 782410 782415 782510 782515", glfObjExameToxicologicoDAL.CBOdoCargo(pcdCargo)) > 0 Then
            VerificaCargoExameToxicologico = True
        End If
    End Function

    Public Function FaltaExameToxicologico(ByVal pcdMatricula As Integer, ByVal psqContrato As Short, ByVal pcdCargo As Short) As Boolean
        FaltaExameToxicologico = False

        ' And does not short-circuit, so NumeroExames runs even for cargos outside the list. The
        ' result is True only when the cargo is listed and no exams are recorded for the
        ' registration and contract.
        If VerificaCargoExameToxicologico(pcdCargo) And glfObjExameToxicologicoDAL.NumeroExames(pcdMatricula, psqContrato) = 0 Then
            FaltaExameToxicologico = True
        End If
    End Function

    Public Function ExcluiExames(ByVal pcdMatricula As Integer, ByVal psqContrato As Short) As Boolean
        Return glfObjExameToxicologicoDAL.ExcluiExames(pcdMatricula, psqContrato)
    End Function
End Class
