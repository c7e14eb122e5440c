' Maps rows of SQL Server's sysobjects catalog view, one property per column, with no logic.
' Properties declared without an access modifier are Public by default in a class.
Namespace GP.Dominio.DataModels.SQLSERVER
    Public Class SysObject
        Property name As String
        Property id As Integer
        Property xtype As String
        Property uid As Integer
        Property info As Integer
        Property status As Integer
        Property base_schema_ver As Integer
        Property replinfo As Integer
        Property parent_obj As Integer
        Property crdate As Date
        Property ftcatid As Integer
        Property schema_ver As Integer
        Property stats_schema_ver As Integer
        ''' <summary>
        ''' Bracketed because Type is a reserved word in Visual Basic.
        ''' </summary>
        Property [type] As String
        Property userstat As Integer
        Property sysstat As Integer
        Property indexdel As Integer
        Property refdate As Date
        Property version As Integer
        Property deltrig As Integer
        Property instrig As Integer
        Property updtrig As Integer
        Property seltrig As Integer
        Property category As Integer
        Property cache As Integer
    End Class
End Namespace
