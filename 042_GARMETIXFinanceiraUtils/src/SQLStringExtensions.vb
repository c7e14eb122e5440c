Imports SULibrary.modSULIB
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUSQL

Public Module SQLStringExtensions

    ''' <summary>
    ''' Prepara esta string para utilização em código SQL
    ''' </summary>
    ''' <param name="parValor">Atributo sendo extendido pela função</param>
    ''' <returns>Entre aspas simples, com aspas duplicadas nesta string</returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToSqlComString(parValor As String) As String
        ' Null and empty both become a single space in quotes, not NULL or an empty literal, so
        ' the column ends up holding a space.
        If String.IsNullOrEmpty(parValor) Then
            Return "' '"
        Else
            ' Apostrophes are doubled so one inside the value does not end the literal: d'água
            ' becomes 'd''água'.
            Return "'" + supDuplicaApostrofo(parValor) + "'"
        End If
    End Function

    ''' <summary>
    ''' Prepara este valor numérico para ser utilizado em código SQL para 
    ''' persistência no banco de dados, substituindo valores nulos por zero e 
    ''' tratando a vírgula como separador decimal. O padrão para valores 
    ''' numéricos decimais em Banco de Dados é o ponto.
    ''' </summary>
    ''' <param name="parValor">Atributo sendo extendido pela função</param>
    ''' <returns>Este valor, sem aspas simples, com separador decimal igual a 
    ''' ponto</returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToSqlComDecimal(parValor As Decimal) As String
        ' Returned without quotes so SQL reads it as a number, with a point as the decimal
        ' separator.
        Return supConverteNumeroFormatoAmericano(CDbl(If(supIsNull(parValor), 0D, parValor)))
    End Function

    ''' <summary>
    ''' Prepara esta data para utilização em código SQL
    ''' </summary>
    ''' <param name="parValor">Atributo sendo extendido pela função</param>
    ''' <returns>Entre aspas simples, em formato americano</returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToSqlComData(parValor As Date) As String
        ' An unassigned Date (the type's default value) is also earlier than this limit, so empty
        ' dates are written as unquoted NULL.
        If parValor <= #12/30/1899# Then
            Return "NULL"
        Else
            ' Month before day, whatever the machine's regional settings are.
            Return "'" + Format6(parValor, "mm/dd/yyyy", 0, 0) + "'"
        End If
    End Function

    ''' <summary>
    ''' Prepara esta data com horário para utilização em código SQL
    ''' </summary>
    ''' <param name="parValor">Atributo sendo extendido pela função</param>
    ''' <returns>Entre aspas simples, em formato americano</returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToSqlComDataHora(parValor As Date) As String
        If parValor <= #12/30/1899# Then
            Return "NULL"
        Else
            ' VB6-style pattern, where nn means minutes, because mm is already the month.
            Return "'" + Format6(parValor, "mm/dd/yyyy hh:nn:ss", 0, 0) + "'"
        End If
    End Function

    ''' <summary>
    ''' Prepara esta data com horário, minutos e segundos para utilização em código SQL
    ''' </summary>
    ''' <param name="parValor">Atributo sendo extendido pela função</param>
    ''' <returns>Entre aspas simples, em formato americano, com milesegundos</returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToSqlComDataHoraMilisegundos(parValor As Date) As String
        If parValor <= #12/30/1899# Then
            Return "NULL"
        Else
            ' Here .NET pattern letters apply (MM month, HH 24-hour, fff milliseconds), and '/'
            ' and ':' are the current culture's separators.
            Return "'" + Format(parValor, "MM/dd/yyyy HH:mm:ss.fff") + "'"
        End If
    End Function

End Module
