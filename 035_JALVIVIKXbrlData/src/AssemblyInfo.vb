Imports System.Runtime.CompilerServices

' The shared VB test project reaches the Friend maps, repositories and their GetSql methods.
<Assembly: InternalsVisibleTo("Testes.VB")>
