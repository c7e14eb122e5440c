' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.

''' <summary>A note the migration left on a type: GlobalClass for a VB6 global class, UseClassSuffix
''' for a class named with its suffix. A marker: nothing reads it at run time.</summary>
<AttributeUsage(AttributeTargets.Class Or AttributeTargets.Interface Or AttributeTargets.Struct Or AttributeTargets.Enum, AllowMultiple:=False, Inherited:=False)>
Public Class VB6AnnotationAttribute
    Inherits Attribute

    Public Property GlobalClass As Boolean
    Public Property UseClassSuffix As Boolean
End Class
