''' <summary>
''' Holds one employee-process history record (registration, contract sequence, start and end dates,
''' and the IRRF and INSS process IDs) and hands it to clsHistFuncionarioProcessoDAL to read, write
''' or delete. Each lookup first copies its key arguments into the properties, because the DAL
''' builds its SQL from this object, and then copies the returned row back over them. Grava chooses
''' between insert and update from ExisteRegistro, which callers must set. Altera and Exclui key on
''' ID, so ID has to come from an earlier lookup. Limpa resets every field to its empty value before
''' the object is reused.
''' </summary>
Friend Class clsHistFuncionarioProcessoBLL

  Private glfId As Integer
  Private glfcdMatricula As Integer
  Private glfSqcontrato As Short
  Private glfdtInicioProcesso As Date
  Private glfdtTerminoProcesso As Date
  Private glfnrProcessoIRRF As String = ""
  Private glfnrProcessoINSS As String = ""
  ''' <summary>
  ''' Set by callers, not by the lookups; Grava reads it to choose between an insert (False) and an
  ''' update by ID (True).
  ''' </summary>
  Private glfExisteRegistro As Boolean

  ''' <summary>
  ''' Every lookup and write passes Me to this DAL, so the DAL reads its keys and values from this
  ''' object's properties rather than from method arguments.
  ''' </summary>
  Private glfObjHistoricoFuncionarioProcessoDAL As New clsHistFuncionarioProcessoDAL()

  Public Property ID As Integer
    Get
      ID = glfId
    End Get
    Set(ByVal RHS As Integer)
      glfId = RHS
    End Set
  End Property

  Public Property cdMatricula As Integer
    Get
      cdMatricula = glfcdMatricula
    End Get
    Set(ByVal RHS As Integer)
      glfcdMatricula = RHS
    End Set
  End Property

  Public Property Sqcontrato As Short
    Get
      Sqcontrato = glfSqcontrato
    End Get
    Set(ByVal RHS As Short)
      glfSqcontrato = RHS
    End Set
  End Property

  Public Property dtInicioProcesso As Date
    Get
      dtInicioProcesso = glfdtInicioProcesso
    End Get
    Set(ByVal RHS As Date)
      glfdtInicioProcesso = RHS
    End Set
  End Property

  Public Property dtTerminoProcesso As Date
    Get
      dtTerminoProcesso = glfdtTerminoProcesso
    End Get
    Set(ByVal RHS As Date)
      glfdtTerminoProcesso = RHS
    End Set
  End Property

  Public Property nrProcessoIRRF As String
    Get
      nrProcessoIRRF = glfnrProcessoIRRF
    End Get
    Set(ByVal RHS As String)
      glfnrProcessoIRRF = RHS
    End Set
  End Property

  Public Property nrProcessoINSS As String
    Get
      nrProcessoINSS = glfnrProcessoINSS
    End Get
    Set(ByVal RHS As String)
      glfnrProcessoINSS = RHS
    End Set
  End Property

  Public Property ExisteRegistro As Boolean
    Get
      ExisteRegistro = glfExisteRegistro
    End Get
    Set(ByVal RHS As Boolean)
      glfExisteRegistro = RHS
    End Set
  End Property

  ''' <summary>
  ''' Passes straight through to the DAL, which returns 0 when no ProcessoAdmJud row has that
  ''' number; this object's state is not touched.
  ''' </summary>
  Public Function BuscaIdProcessoAdmJud(ByVal parNrProcesso As String) As Integer
    '---------------------------------------------------------------------------------------
    ' Procedure   : BuscaIdProcessoAdmJud
    ' Description : Método para buscar o ID do processo Administrativo ou judicial
    '---------------------------------------------------------------------------------------
    BuscaIdProcessoAdmJud = glfObjHistoricoFuncionarioProcessoDAL.BuscaIdProcessoAdmJud(parNrProcesso)
  End Function

  ''' <summary>
  ''' Passes through to the DAL; when no process has id parid, the result is the same base date that
  ''' Limpa uses as the empty date.
  ''' </summary>
  Public Function BuscadtDecisaoProcessoAdmJud(ByVal parid As Integer) As Date
    '---------------------------------------------------------------------------------------
    ' Procedure   : BuscadtDecisaoProcessoAdmJud
    ' Description : Método para buscar a data de decisão do processo Administrativo ou judicial
    '---------------------------------------------------------------------------------------
    BuscadtDecisaoProcessoAdmJud = glfObjHistoricoFuncionarioProcessoDAL.BuscadtDecisaoProcessoAdmJud(parid)
  End Function

  Public Function Obtem(ByVal parcdMatricula As Integer,
                        ByVal parsqContrato As Short, ByRef parOutExiste As Boolean) As Boolean
    '---------------------------------------------------------------------------------------
    ' Procedure   : Obtem
    ' Description : Método para obter Histórico de processo do funcionario
    '---------------------------------------------------------------------------------------

    Dim objOutDTO As SULibrary.clsContainer

    ' The key is stored in the properties first because the DAL builds its WHERE clause from this
    ' object, not from the arguments.
    cdMatricula = parcdMatricula
    Sqcontrato = parsqContrato

    ' If the DAL returns False, the whole block is skipped and the function ends without a Return,
    ' giving False and leaving parOutExiste as the caller passed it.
    If glfObjHistoricoFuncionarioProcessoDAL.Obtem(Me, objOutDTO) Then

      ' Only the row the container is positioned on is read; if several rows exist for this
      ' registration and contract, the others are ignored.
      If Not objOutDTO.EOF Then

        ID = objOutDTO.FieldByName("Id").AsInteger
        cdMatricula = objOutDTO.FieldByName("cd_Matricula").AsInteger
        Sqcontrato = objOutDTO.FieldByName("Sq_Contrato").AsInteger
        dtInicioProcesso = objOutDTO.FieldByName("dt_Inicio").AsDate
        dtTerminoProcesso = objOutDTO.FieldByName("dt_Termino").AsDate
        ' The process IDs are read as integers and stored in String properties by implicit
        ' conversion, so 42 becomes "42".
        nrProcessoIRRF = objOutDTO.FieldByName("ID_Processo_IRRF").AsInteger
        nrProcessoINSS = objOutDTO.FieldByName("ID_Processo_INSS").AsInteger

        ' parOutExiste is only ever set to True, so when no row matches, the caller's own value is
        ' returned; ExisteRegistro is not updated by any lookup.
        parOutExiste = True

      End If

      Return parOutExiste
    End If

  End Function

  Public Function ObtemInicioTerminoProcesso(ByVal parcdMatricula As Integer,
                        ByVal parsqContrato As Short,
                        ByVal pardtInicio As Date,
                        ByVal pardtTermino As Date,
                        ByRef parOutExiste As Boolean) As Boolean
    '---------------------------------------------------------------------------------------
    ' Procedure   : ObtemInicioTerminoProcesso
    ' Description : Método para obter Histórico de processo do funcionario
    '---------------------------------------------------------------------------------------

    Dim objOutDTO As SULibrary.clsContainer

    cdMatricula = parcdMatricula
    Sqcontrato = parsqContrato
    ' Both dates form part of an exact-match key in the DAL, so they must equal the stored
    ' dt_Inicio and dt_Termino to the day.
    dtInicioProcesso = pardtInicio
    dtTerminoProcesso = pardtTermino

    If glfObjHistoricoFuncionarioProcessoDAL.ObtemInicioTerminoProcesso(Me, objOutDTO) Then

      If Not objOutDTO.EOF Then

        ID = objOutDTO.FieldByName("Id").AsInteger
        cdMatricula = objOutDTO.FieldByName("cd_Matricula").AsInteger
        Sqcontrato = objOutDTO.FieldByName("Sq_Contrato").AsInteger
        dtInicioProcesso = objOutDTO.FieldByName("dt_Inicio").AsDate
        dtTerminoProcesso = objOutDTO.FieldByName("dt_Termino").AsDate
        nrProcessoIRRF = objOutDTO.FieldByName("ID_Processo_IRRF").AsInteger
        nrProcessoINSS = objOutDTO.FieldByName("ID_Processo_INSS").AsInteger

        parOutExiste = True

      End If

      Return parOutExiste
    End If

  End Function

  ''' <summary>
  ''' Unlike ObtemInicioTerminoProcesso, the dates here are a range: any stored period that overlaps
  ''' pardtInicio to pardtTermino matches, and the properties are then overwritten with that row's
  ''' own dates.
  ''' </summary>
  Public Function ObtemPorPeriodo(ByVal parcdMatricula As Integer,
                        ByVal parsqContrato As Short,
                        ByVal pardtInicio As Date,
                        ByVal pardtTermino As Date,
                        ByRef parOutExiste As Boolean) As Boolean
    '---------------------------------------------------------------------------------------
    ' Procedure   : ObtemPorPeriodo
    ' Description : Método para obter Histórico de processo do funcionario por periodo mes comp
    '---------------------------------------------------------------------------------------

    Dim objOutDTO As SULibrary.clsContainer

    cdMatricula = parcdMatricula
    Sqcontrato = parsqContrato
    dtInicioProcesso = pardtInicio
    dtTerminoProcesso = pardtTermino

    If glfObjHistoricoFuncionarioProcessoDAL.ObtemPorPeriodo(Me, objOutDTO) Then

      If Not objOutDTO.EOF Then

        ID = objOutDTO.FieldByName("Id").AsInteger
        cdMatricula = objOutDTO.FieldByName("cd_Matricula").AsInteger
        Sqcontrato = objOutDTO.FieldByName("Sq_Contrato").AsInteger
        dtInicioProcesso = objOutDTO.FieldByName("dt_Inicio").AsDate
        dtTerminoProcesso = objOutDTO.FieldByName("dt_Termino").AsDate
        nrProcessoIRRF = objOutDTO.FieldByName("ID_Processo_IRRF").AsInteger
        nrProcessoINSS = objOutDTO.FieldByName("ID_Processo_INSS").AsInteger

        parOutExiste = True

      End If

      Return parOutExiste
    End If

  End Function



  ''' <summary>
  ''' The return value is set only at the end, so a failed insert or update leaves via Exit Function
  ''' with False.
  ''' </summary>
  Public Function Grava() As Boolean
    '---------------------------------------------------------------------------------------
    ' Procedure   : Grava
    ' Description : Método para gravar Histórico de processo do funcionario
    '---------------------------------------------------------------------------------------
    If Not ExisteRegistro Then
      ' Inclui sends no ID and writes none back, so an Altera or Exclui on this object needs a
      ' later lookup to load ID.
      If Not glfObjHistoricoFuncionarioProcessoDAL.Inclui(Me) Then
        Exit Function
      End If

    Else
      ' The update is keyed on ID and rewrites only the dates and process IDs; changes to
      ' cdMatricula or Sqcontrato are not saved.
      If Not glfObjHistoricoFuncionarioProcessoDAL.Altera(Me) Then
        Exit Function
      End If
    End If

    Grava = True
  End Function

  ''' <summary>
  ''' The DAL deletes by this object's ID alone, so ID must already hold the value of a loaded row.
  ''' </summary>
  Public Function Exclui() As Boolean
    '---------------------------------------------------------------------------------------
    ' Procedure   : Exclui
    ' Description : Método para excluir Histórico de processo do funcionario
    '---------------------------------------------------------------------------------------

    If glfObjHistoricoFuncionarioProcessoDAL.Exclui(Me) Then
      Exclui = True
    End If

  End Function

  Public Function Limpa() As Boolean
    '---------------------------------------------------------------------------------------
    ' Procedure   : Limpa
    ' Description : Método para limpar o objeto
    '---------------------------------------------------------------------------------------

    ID = 0
    cdMatricula = 0
    Sqcontrato = 0
    ' Both dates reset to the same base date that the DAL returns for a missing decision date;
    ' here it serves as the empty value.
    dtInicioProcesso = #12/30/1899#
    dtTerminoProcesso = #12/30/1899#
    ' The process IDs reset to the text "0", not to an empty string.
    nrProcessoIRRF = "0"
    nrProcessoINSS = "0"

    ' With ExisteRegistro back to False, the next Grava inserts a new row instead of updating one.
    ExisteRegistro = False

    Return True

  End Function

End Class
