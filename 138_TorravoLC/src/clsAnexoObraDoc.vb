' Loads, inserts, updates and deletes one row of Anexo_Obra_Doc, which ties a stored file
' (ID_Arquivo) to a description, two flags, an insertion time and a user code. The ID constructor
' reads the row and then builds the linked clsDAO_Arquivo. DB_Incluir fills ID from the new
' identity. DB_Update and DB_Excluir then need that ID, or one from the constructor, and throw
' unless exactly one row was affected.
Imports [AS].Comum
Imports VBLibrary
Imports SULibrary

Public Class clsAnexoObraDoc

    Public Property ID As Integer
    Public Property ID_Arquivo As Integer
    Public Property Descricao As String
    Public Property Data_Inclusao As Date
    Public Property Flag_TCE As Boolean
    Public Property Flag_Portal As Boolean

    Public Tipo_Doc As String
    Public Arquivo As clsDAO_Arquivo
    Public Property Cd_Usuario As Integer

    ''' <summary>
    ''' Date.MinValue marks a date that was never loaded or set, so an unsaved record shows an empty
    ''' string instead of 01/01/0001 00:00.
    ''' </summary>
    Public Function DataInclusaoAsStr() As String
        If Data_Inclusao = Date.MinValue Then
            Return String.Empty
        Else
            Return Data_Inclusao.ToString("dd/MM/yyyy HH:mm")
        End If
    End Function

    Sub New()

    End Sub

    Sub New(ByVal id As Integer)
        Me.ID = id

        Dim rs As DAORecordset = Nothing

        Global.[AS].Comum.clsSQL.Consulta("select ID_Arquivo, FL_TCE, FL_Portal, Descricao, Data_Inclusao, Codigo_Usuario" & _
                                           " from Anexo_Obra_Doc where ID=" & id, rs, eExecFlag.Executa)
        Try
            ' A throw inside the Try still runs the Finally, so the recordset is closed even when
            ' no row has this ID.
            If rs.EOF Then Throw New Exception("Registro do documento não encontrado")
            ID_Arquivo = CInt(rs("ID_Arquivo").Value)
            Flag_TCE = CBool(rs("FL_TCE").Value)
            Flag_Portal = CBool(rs("FL_Portal").Value)
            Descricao = CStr(rs("Descricao").Value)
            Data_Inclusao = CDate(rs("Data_Inclusao").Value)
            cd_Usuario = CInt(rs("Codigo_Usuario").Value)
        Finally
            rs.Close()
        End Try
        LoadArquivo()
    End Sub

    Public Sub LoadArquivo()
        Arquivo = New clsDAO_Arquivo(ID_Arquivo)
    End Sub


    Sub DB_Incluir()
        ' The timestamp comes from the database's GetDate(), not the client clock, and is kept on
        ' the object.
        Data_Inclusao = clsSQL.LerValorAsDate("select GetDate()")
        cd_Usuario = glbCdUsuario
        If Descricao Is Nothing Then Descricao = String.Empty
        clsSQL.Executa(clsSQL.GerarScriptInsert("Anexo_Obra_Doc",
                                                    {"ID_Arquivo", "FL_TCE", "FL_Portal", "Descricao", "Data_Inclusao", "Codigo_Usuario"},
                                                    {ID_Arquivo, Flag_TCE, Flag_Portal, Descricao, Data_Inclusao, cd_Usuario}, Nothing), eExecFlag.Executa)
        ID = clsSQL.GetLastIdentity()
    End Sub

    Sub DB_Excluir()
        If ID = 0 Then Throw New Exception("Registro não carregado")
        clsSQL.Executa("delete from Anexo_Obra_Doc where ID=" & ID, eExecFlag.Executa)
        If glbRegistrosExecuteSQL <> 1 Then Throw New Exception("Exclusão não removeu corretamente o registro")
    End Sub

    Sub DB_Update()
        If ID = 0 Then Throw New Exception("Registro não carregado")
        ' Only the two flags and the description are rewritten; ID_Arquivo, Data_Inclusao and the
        ' user code keep their inserted values.
        clsSQL.Executa("update Anexo_Obra_Doc set" &
                       " FL_TCE = " & clsSQL.BooleanToSQL(Flag_TCE) & "," &
                       " FL_Portal = " & clsSQL.BooleanToSQL(Flag_Portal) & "," &
                       " Descricao = " & clsSQL.StringToSQL(Descricao, False) &
                       " where ID = " & ID, eExecFlag.Executa)
        If glbRegistrosExecuteSQL <> 1 Then Throw New Exception("Update não atualizou corretamente o registro")
    End Sub

End Class
