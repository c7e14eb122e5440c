' Declares an empty module with no members or state.
Option Explicit On

Module modGARBEBEX
End Module
