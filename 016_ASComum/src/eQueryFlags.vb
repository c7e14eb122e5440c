''' <summary>
''' The options a clsQuery is opened with (QueryFlags, as supCreateRecordset's): read on the client
''' (0) or passed through to the server and read forwards (512, the pass-through clsQuery.NewRaw sets).
''' </summary>
Public Enum eQueryFlags
    Client = 0
    ServerForwardOnly = 512
End Enum

''' <summary>
''' The same options under the name LC's purpose lookup gives them.
''' </summary>
Public Enum QueryFlagsEnum
    Client = eQueryFlags.Client
    ServerForwardOnly = eQueryFlags.ServerForwardOnly
End Enum

''' <summary>
''' The options LC's works-document DAO passes to clsSQL.Consulta/Executa: Executa, a statement run
''' as the program runs its SQL (no pass-through, 0).
''' </summary>
Public Enum eExecFlag
    Executa = eQueryFlags.Client
End Enum
