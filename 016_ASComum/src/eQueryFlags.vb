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
