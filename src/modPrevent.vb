''' <summary>
''' The rights that CheckPermission asks for.
''' </summary>
Module modPrevent
    Public Const CREATE As Integer = 1
    Public Const EDIT As Integer = 2
End Module
