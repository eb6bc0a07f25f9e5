Public Module ModNamespaceCache
    'This hash table is indexed by the namespace's name vs. its value.
    Private m_NamespaceCache As Hashtable = New Hashtable
    Public NamespaceCacheMatches As Integer = 0
    Public NamespaceCacheNonMatches As Integer = 0

    Public Sub AddToNamespaceCache(ByVal namespaceName As String)
    End Sub

    'Given the namespace, tell if it's in the cache or not.
    Public Function NamespaceCacheContains(ByVal namespaceName As String) As Boolean
        ' Keys are stored upper-cased, so lookups ignore case.
        Return m_NamespaceCache.ContainsKey(namespaceName.ToUpper)
    End Function

    Public Function NamespaceCacheValue(ByVal namespaceName As String) As String
        ' A missing key yields Nothing and ToString then throws; check NamespaceCacheContains
        ' first.
        Return m_NamespaceCache(namespaceName.ToUpper).ToString
    End Function

    Public Sub PrintNamespaceCacheStatistics()
    End Sub

End Module
