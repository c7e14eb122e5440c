''' <summary>
''' Holds the SIOPE parameter rows (a path text and a usage flag) in memory. It reads them through
''' clsSIOPEParametroDAL into a SULibrary.clsContainer and exposes that container's cursor and its
''' two fields as properties. The constructor creates the DAL and then runs Leitura, so the data is
''' loaded as soon as the object exists. Grava and Exclui send the container back through the same
''' DAL. Failures of Leitura, Grava and Exclui are copied into glfErro, which callers read with
''' TemErro and ObtemErro after each call.
''' </summary>
Friend Class clsSIOPEParametroBLL

    '====================================================================================================================================================================================================
    '= DECLARAÇÃO DE VARIAVEIS
    '====================================================================================================================================================================================================

    'Variáveis de classe
    Private glfDados As SULibrary.clsContainer
    ''' <summary>
    ''' Created in New before the first read; Leitura, Grava, Exclui and ExisteVerbaInformada all go
    ''' through this one instance.
    ''' </summary>
    Private glfSIOPEParametroDAL As clsSIOPEParametroDAL
    ''' <summary>
    ''' The empty string means no error, and TemErro tests only for it, so any non-empty text counts
    ''' as an error.
    ''' </summary>
    Private glfErro As String


    '====================================================================================================================================================================================================
    '= MÉTODOS E FUNÇÕES COMUNS
    '====================================================================================================================================================================================================
    '---------------------------------------------------------------------------------------------------------------------
    ' Verifica se houve erro, retorna True se houve, e False caso contrário
    '---------------------------------------------------------------------------------------------------------------------
    Public Function TemErro() As Boolean
        If glfErro = "" Then TemErro = False Else TemErro = True
    End Function

    '--------------------------------------------------------------------------------------------------------------------
    ' Retorna a descrição do erro
    '-----------------------------------------------------------------------------------------------------------------------
    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    'Movimentação da consulta
    '-----------------------------------------------------------------------------------------------------------------------
    Public ReadOnly Property EOF() As Boolean
        Get
            ' Every cursor member here delegates straight to glfDados, so each needs a successful
            ' Leitura first. After a failed read glfDados is Nothing, because Obtem returns
            ' without assigning its result.
            Return glfDados.EOF
        End Get
    End Property

    Public Property Index() As Integer
        Get
            Return glfDados.Index
        End Get
        Set(ByVal Value As Integer)
            ' Setting Index moves the container's position; the field properties below read
            ' through FieldByName on the same container.
            glfDados.Index = Value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return glfDados.Count
        End Get
    End Property

    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub

    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    '*-----------------------------------------------------------------------------------------------------------------------
    '*Propriedades públicas que acessam Banco de Dados
    '*-----------------------------------------------------------------------------------------------------------------------
    Public Property DS_CAMINHO_INI_CP() As String
        Get
            ' Reads and writes only the container, with no database access; changes stay in memory
            ' until Grava sends them to the DAL.
            DS_CAMINHO_INI_CP = glfDados.FieldByName("DS_CAMINHO_INI_CP").AsString
        End Get
        Set(ByVal NewValue As String)
            glfDados.FieldByName("DS_CAMINHO_INI_CP").AsString = NewValue
        End Set
    End Property

    Public Property IN_UTILIZA_CP() As Int16
        Get
            ' The container value comes back AsInteger and is narrowed to Int16 on return, so a
            ' stored value outside -32768 to 32767 fails the conversion.
            IN_UTILIZA_CP = glfDados.FieldByName("IN_UTILIZA_CP").AsInteger
        End Get
        Set(ByVal NewValue As Int16)
            glfDados.FieldByName("IN_UTILIZA_CP").AsInteger = NewValue
        End Set
    End Property

    '====================================================================================================================================================================================================
    '= MÉTODOS E FUNÇÕES ESPECÍFICOS DESTE BLL
    '====================================================================================================================================================================================================
    Private Sub Class_Initialize_VB6()
        '---------------------------------------------------------------------------------------------------------------------
        'Inicializa as variáveis de classe, define estados iniciais...
        '---------------------------------------------------------------------------------------------------------------------
        Inicializa()
    End Sub

    '---------------------------------------------------------------------------------------------------------------------
    ' Inicializa a classe
    '---------------------------------------------------------------------------------------------------------------------
    Private Function Inicializa() As Boolean

        glfErro = ""

        Inicializa = Leitura()

    End Function

    '---------------------------------------------------------------------------------------------------------------------
    ' Faz a leitura inicial
    '---------------------------------------------------------------------------------------------------------------------
    Public Function Leitura() As Boolean

        '-----------------------------------------------------------------------------------------------------------------------
        'Inicializações
        '-----------------------------------------------------------------------------------------------------------------------
        glfErro = ""

        Leitura = False

        ' glfDados is replaced even when the DAL fails, in which case it becomes Nothing and the
        ' rows held before are dropped. Calling Leitura again after Grava or Exclui reloads from
        ' the table.
        glfDados = glfSIOPEParametroDAL.Obtem

        ' The DAL signals failure only through its error text, not through the returned container,
        ' so the check is on TemErro.
        If glfSIOPEParametroDAL.TemErro Then
            glfErro = glfSIOPEParametroDAL.ObtemErro
        Else
            Leitura = True
        End If

    End Function

    '---------------------------------------------------------------------------------------------------------------------
    'Função: Grava
    '---------------------------------------------------------------------------------------------------------------------
    'Método usado para gravar os dados
    '---------------------------------------------------------------------------------------------------------------------
    Public Function Grava() As Boolean

        ' The DAL writes from the container's field values. On failure its error text becomes this
        ' object's error and False is returned.
        If Not glfSIOPEParametroDAL.Grava(glfDados) Then
            glfErro = glfSIOPEParametroDAL.ObtemErro
            Grava = False
            Exit Function
        End If

        Grava = True

    End Function

    '---------------------------------------------------------------------------------------------------------------------
    'Função: exclui
    '---------------------------------------------------------------------------------------------------------------------
    Public Function Exclui() As Boolean

        '-----------------------------------------------------------------------------------------------------------------------
        'Exclui os dados
        '-----------------------------------------------------------------------------------------------------------------------
        If Not glfSIOPEParametroDAL.Exclui(glfDados) Then
            glfErro = glfSIOPEParametroDAL.ObtemErro
            Exclui = False
            Exit Function
        End If

        ' The DAL has already set both columns to 0 and empty in the table, so the loaded
        ' container is cleared the same way. The properties and ParametroInformado then show the
        ' cleared state without another Leitura.
        glfDados.FieldByName("DS_CAMINHO_INI_CP").AsString = ""
        glfDados.FieldByName("IN_UTILIZA_CP").AsInteger = 0

        Exclui = True


    End Function
    Public Function ParametroInformado() As Boolean

        ' Only the path decides the answer. For example, IN_UTILIZA_CP = 1 with an empty path
        ' gives False, and any non-empty path gives True even when the flag is 0.
        If glfDados.FieldByName("DS_CAMINHO_INI_CP").AsString <> "" Then

            ParametroInformado = True

        Else

            ParametroInformado = False

        End If


    End Function

    Public Function ExisteVerbaInformada() As Boolean

        ' Queries the DAL on each call rather than the loaded container. False is returned both
        ' when SIOPE_VERBA_GP has no rows and when the query fails, and that failure text stays in
        ' the DAL, not in glfErro.
        Return glfSIOPEParametroDAL.ExisteVerbaInformada

    End Function

    '---------------------------------------------------------------------------------------------------------------------
    'Construtor 
    '---------------------------------------------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
        ' The DAL must exist before Class_Initialize_VB6 runs, because Inicializa calls Leitura,
        ' which uses it at once.
        glfSIOPEParametroDAL = New clsSIOPEParametroDAL
        glfErro = ""

        ' Runs the initial read; its Boolean result is discarded, so a failed read shows up only
        ' through TemErro.
        Class_Initialize_VB6()

    End Sub

End Class
