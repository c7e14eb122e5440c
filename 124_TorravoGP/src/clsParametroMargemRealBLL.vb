' Forwards MargemReal parameter values to a clsParametroMargemRealDAL that the object holds for
' its lifetime, and collects the IDs passed to IDExcluido. After saving or deleting, it asks
' clsMargemRealBLL to rebuild the margin formula. Errors are reported through a text field, where
' an empty string means success; TemErro and ObtemErro read it. The constructor must create the
' DAL and the excluded-ID container before Class_Initialize_VB6 adds the ID column. DeletaCalculo
' separately removes the calculations of every registration linked to the old or new verbas.
Option Strict Off
Option Explicit On
Imports SULibrary

Friend Class clsParametroMargemRealBLL
    'Local variable(s) to hold property value(s)
    Private glfObjParMargemRealDAL As clsParametroMargemRealDAL
    ' *****************************************************
    '   PROPRIEDADES
    ' *****************************************************
    'Definem propriedades para auxílio ao acesso a classe de DAL
    Private glfIDExcluidos As SULibrary.clsContainer
    ''' <summary>
    ''' Grava clears this at the start and fills it when the DAL save or the formula rebuild fails.
    ''' Exclui fills it only when the rebuild fails.
    ''' </summary>
    Private glfErro As String
    Public Function TemErro() As Boolean

        TemErro = (glfErro <> "")

    End Function
    Public Function ObtemErro() As String

        ObtemErro = glfErro


    End Function
    ''' <summary>
    ''' Each property reads and writes the DAL object directly. The BLL keeps no copy, so a value
    ''' set here is exactly what the DAL holds when Grava or Exclui runs.
    ''' </summary>
    Public Property id() As Integer
        Get
            id = glfObjParMargemRealDAL.id
        End Get

        Set(ByVal Value As Integer)
            ' *****************************************************
            '   ID    : numeric(18, 0)
            ' *****************************************************
            glfObjParMargemRealDAL.id = Value
        End Set
    End Property

    Public Property IDVerbaMargemReal() As Integer
        Get
            IDVerbaMargemReal = glfObjParMargemRealDAL.IDVerbaMargemReal
        End Get

        Set(ByVal Value As Integer)
            ' *****************************************************
            '   ID_VERBA    : numeric(18, 0)
            ' *****************************************************
            glfObjParMargemRealDAL.IDVerbaMargemReal = Value
        End Set

    End Property

    Public Property OpcaoDesconto() As Short
        Get
            OpcaoDesconto = glfObjParMargemRealDAL.OpcaoDesconto
        End Get

        Set(ByVal Value As Short)

            ' *****************************************************
            ' OpcaoDesconto    : numeric(5, 0)
            ' *****************************************************
            glfObjParMargemRealDAL.OpcaoDesconto = Value
        End Set

    End Property

    Public Property VerbasDesconto() As SULibrary.clsContainer
        Get
            VerbasDesconto = glfObjParMargemRealDAL.VerbasDesconto
        End Get

        Set(ByVal Value As SULibrary.clsContainer)

            glfObjParMargemRealDAL.VerbasDesconto = Value
        End Set

    End Property

    ''' <summary>
    ''' The constructor calls this after glfIDExcluidos is created; running it earlier would reach a
    ''' Nothing container. It adds the single numeric ID column that IDExcluido fills.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        '=======================================================================
        ' atribuir valores iniciais para as propriedades padrões das classes
        '   1 - declarar as variáveis de propriedades no início deste módulo de classe
        '   2 - atribuir valor da variável inicial na função Class_Initialize_VB6
        '=======================================================================
        glfIDExcluidos.AddField("ID", enuContainerDataType.ftNumeric)

    End Sub

    Public Sub ObtemParametroMargemReal()

        glfObjParMargemRealDAL.ObtemParametroMargemReal()

    End Sub

    ''' <summary>
    ''' Returns a new three-row container on every call, with codes 1 to 3 and their descriptions.
    ''' The result does not depend on stored data.
    ''' </summary>
    Public Function ObtemOpcaoDescontoMargemReal() As SULibrary.clsContainer

        Dim lclcontainer As New SULibrary.clsContainer

        lclcontainer.AddField("CODIGO", enuContainerDataType.ftNumeric)
        lclcontainer.AddField("DESCRICAO", enuContainerDataType.ftChar)

        lclcontainer.Insert()
        lclcontainer.FieldByName("CODIGO").AsInteger = 1
        lclcontainer.FieldByName("DESCRICAO").AsString = "Desconta Todas"

        lclcontainer.Insert()
        lclcontainer.FieldByName("CODIGO").AsInteger = 2
        lclcontainer.FieldByName("DESCRICAO").AsString = "Desconta por prioridade"

        lclcontainer.Insert()
        lclcontainer.FieldByName("CODIGO").AsInteger = 3
        lclcontainer.FieldByName("DESCRICAO").AsString = "Desconta se tem saldo"

        ObtemOpcaoDescontoMargemReal = lclcontainer

    End Function

    ''' <summary>
    ''' Saves through the DAL, and rebuilds the formula only if that save succeeded. For example, a
    ''' DAL success followed by a rebuild failure returns False, with clsMargemRealBLL's message in
    ''' glfErro.
    ''' </summary>
    Public Function Grava() As Boolean

        glfErro = ""

        glfObjParMargemRealDAL.id = id
        glfObjParMargemRealDAL.IDVerbaMargemReal = IDVerbaMargemReal
        glfObjParMargemRealDAL.OpcaoDesconto = OpcaoDesconto
        ' Hands over every ID collected by IDExcluido since construction. The container is not
        ' emptied here.
        glfObjParMargemRealDAL.IDsVerbasDescontoExc = glfIDExcluidos

        If Not glfObjParMargemRealDAL.Grava() Then

            glfErro = "Erro na gravação dos parâmetros"
            Grava = False
        Else
            Dim objMargemRealBLL As clsMargemRealBLL
            objMargemRealBLL = New clsMargemRealBLL

            If Not objMargemRealBLL.MontaFormulaMargemReal() Then
                glfErro = objMargemRealBLL.ObtemErro()
                Grava = False
            Else
                Grava = True

            End If


        End If



    End Function

    ''' <summary>
    ''' The formula is rebuilt whether or not the DAL delete succeeded. A rebuild failure turns the
    ''' result into False. A DAL failure followed by a successful rebuild returns False and leaves
    ''' glfErro as it was.
    ''' </summary>
    Public Function Exclui() As Boolean
        glfObjParMargemRealDAL.id = id
        glfObjParMargemRealDAL.IDVerbaMargemReal = IDVerbaMargemReal
        glfObjParMargemRealDAL.OpcaoDesconto = OpcaoDesconto
        glfObjParMargemRealDAL.IDsVerbasDescontoExc = glfIDExcluidos
        Exclui = glfObjParMargemRealDAL.Exclui()

        Dim objMargemRealBLL As clsMargemRealBLL
        objMargemRealBLL = New clsMargemRealBLL

        If Not objMargemRealBLL.MontaFormulaMargemReal() Then
            glfErro = objMargemRealBLL.ObtemErro()
            Exclui = False

        End If
    End Function

    ''' <summary>
    ''' Appends one row per call, so passing the same ID twice stores it twice.
    ''' </summary>
    Public Sub IDExcluido(ByVal parID As Integer)
        glfIDExcluidos.Insert()
        glfIDExcluidos.FieldByName("ID").AsInteger = parID
    End Sub

    ''' <summary>
    ''' Returns True when a row other than Row holds Value in ID_VERBA, compared as text. For
    ''' example, Value "12" with "12" at index Row and "12" at another index gives True, while a
    ''' single match at Row gives False. An empty container gives False.
    ''' </summary>
    Public Function VerificaVerbaDuplicada(ByVal parDados As SULibrary.clsContainer, ByVal Row As Integer, ByVal Value As String) As Boolean

        Dim lcFoundResult As Boolean

        lcFoundResult = False

        parDados.MoveFirst()

        ' The loop stops after the first match, but MoveNext still runs once more, so parDados is
        ' left one row past the matched row.
        While Not parDados.EOF And Not lcFoundResult
            lcFoundResult = ((parDados.FieldByName("ID_VERBA").AsString = Value) And (parDados.Index <> Row))

            parDados.MoveNext()
        End While


        VerificaVerbaDuplicada = lcFoundResult

    End Function

    ''' <summary>
    ''' Builds a parenthesised, comma-separated list of verba IDs, asks the DAL for the
    ''' registrations that use them at glbDtRef, and deletes each registration's calculation. It
    ''' always returns True.
    ''' </summary>
    Public Function DeletaCalculo(ByVal parVerbaMR As Short, ByVal parVerbaMRAnterior As Short, ByVal parDesconto As SULibrary.clsContainer, ByVal parDescontoAnterior As SULibrary.clsContainer) As Boolean
        ' Starting the list with 0 keeps at least one entry in it. With nothing else added, the
        ' clause is " (0)".
        Dim lcClause As String = " (0"
        Dim lcMatriculas As SULibrary.clsContainer

        lcMatriculas = New SULibrary.clsContainer

        ' The margin verbas are added only when there was a previous one and it changed. For
        ' example, 5 replacing 3 adds ",5,3", while 5 replacing 5, or replacing 0, adds nothing.
        If parVerbaMRAnterior <> 0 And parVerbaMR <> parVerbaMRAnterior Then

            lcClause = lcClause & "," & parVerbaMR
            lcClause = lcClause & "," & parVerbaMRAnterior

        End If

        parDesconto.MoveFirst()
        While Not parDesconto.EOF
            ' Rows with ID_VERBA of 0 or less are skipped.
            If parDesconto.FieldByName("ID_VERBA").AsInteger > 0 Then
                lcClause = lcClause & "," & parDesconto.FieldByName("ID_VERBA").AsInteger
            End If

            parDesconto.MoveNext()
        End While

        parDescontoAnterior.MoveFirst()
        While Not parDescontoAnterior.EOF
            If parDescontoAnterior.FieldByName("ID_VERBA").AsInteger > 0 Then
                lcClause = lcClause & "," & parDescontoAnterior.FieldByName("ID_VERBA").AsInteger
            End If
            parDescontoAnterior.MoveNext()
        End While


        ' Example: new verba 5, previous 3, current descontos 7 and 0, and previous desconto 8
        ' give " (0,5,3,7,8)". IDs present in both containers appear twice.
        lcClause = lcClause & ")"

        'Modificação para aumentar performance na exclusão de cálculo
        'Após a matrícula recebeu lançamento temporário de verba que afeta o cálculo de outra matrícula
        'a ação de exclusão de cálculo, ao ser realizado para a primeira matrícula
        'exclui os dados da outra matrícula não processada o que acarreta demora na exclusão de cálculo


        lcMatriculas = glfObjParMargemRealDAL.ConsultaMatriculasPorVerba(lcClause, glbDtRef)

        ' The loop starts at the container's position as returned by ConsultaMatriculasPorVerba,
        ' without calling MoveFirst.
        While Not lcMatriculas.EOF

            ' Deletes the calculation of each registration and contract pair for the reference
            ' date, which is formatted as dd/mm/yyyy before the call.
            Call modGPLIB.DeletaCalculoMatricula(0, _
                                                 lcMatriculas.FieldByName("cdMatricula").AsInteger, _
                                                 lcMatriculas.FieldByName("sqContrato").AsInteger, _
                                                 VBLibrary.VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0), _
                                                 9, 9, False, False, False, 0, True, 0)
            lcMatriculas.MoveNext()

        End While

        lcMatriculas = Nothing
        DeletaCalculo = True

    End Function
    ' *****************************************************
    '   MÉTODOS
    ' *****************************************************
    Public Sub New()
        MyBase.New()
        ' The DAL object must exist before any property is used, because every property accessor
        ' goes through it.
        glfObjParMargemRealDAL = New clsParametroMargemRealDAL
        glfIDExcluidos = New SULibrary.clsContainer
        glfErro = ""
        Class_Initialize_VB6()


    End Sub
End Class
