''' <summary>
''' Holds one shared Hashtable that any code can read or replace without an instance.
''' </summary>
Public Class CompilerErrorCS0246
    Public Shared ErrorTextTable As Hashtable
End Class
