Imports System
Imports System.io
Imports System.runtime.Serialization.Formatters.Binary
Imports VBLibrary.Excel
Imports VBLibrary.Util
Imports VBLibrary.FuncoesString
Imports GP.Util
Imports VBLibrary.DateTimeUtil
Imports Microsoft.VisualBasic.ApplicationServices
Imports Torravo.Framework
Imports Torravo.Framework.DAO
Imports Torravo.Framework.Interface
Imports Torravo.Framework.Classes

Partial Module modATUREL

End Module
