''' <summary>
''' Holds one shared Hashtable that any code can read or replace without an instance.
''' </summary>
Public Class CompilerErrorCS0122
    Public Shared MembersFixed As Hashtable
End Class
