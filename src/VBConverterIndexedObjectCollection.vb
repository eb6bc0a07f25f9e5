''' <summary>
''' Keyed store of converter objects, built on a Hashtable that Contents creates on first access, so
''' every member works even on a fresh instance. Both Add overloads go through one path. Merging
''' another collection takes a snapshot of its Keys and passes each pair to the single-item Add.
''' That Add drops Nothing items, and a repeated key makes the Hashtable throw.
''' </summary>
Public Class VBConverterIndexedObjectCollection : Inherits VBConverterObject

#Region "Fields"

	Private m_Contents As Hashtable

#End Region

#Region "Constructors"

	Public Sub New()
		MyBase.New()
	End Sub

#End Region

#Region "Properties"

    Public Property Contents() As Hashtable
        Get
            If IsNothing(m_Contents) Then
                m_Contents = New Hashtable
            End If
            Return m_Contents
        End Get
        Set(ByVal Value As Hashtable)
            m_Contents = Value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Overrides Function ToString() As String
        Return "Collection With " & ContentsCount & " Objects"
    End Function

#End Region

#Region "Overloaded Methods"

    Overloads Sub Add(ByVal key As String, ByVal item As Object)
        If (Not IsNothing(item)) Then
            Contents.Add(key, item)
        End If
    End Sub

    Overloads Sub Add(ByVal collection As VBConverterIndexedObjectCollection)
        If (Not IsNothing(collection)) Then
            For Each key As String In collection.Keys
                Add(key, collection.Item(key))
            Next
        End If
    End Sub

#End Region

#Region "ReadOnly Properties"

    ''' <summary>
    ''' Because this is the default member, coll(key) gives whether the key exists, not the stored
    ''' item; use Item to get the item.
    ''' </summary>
    Default Public ReadOnly Overridable Property Contains(ByVal key As String) As Boolean
        Get
            If Contents.Contains(key) Then
                Contains = True
            Else
                Contains = False
            End If
        End Get
    End Property

    Public ReadOnly Overridable Property Item(ByVal key As String) As Object
        Get
            ' A missing key gives Nothing, because the Hashtable indexer does not throw for an
            ' absent key.
            Return Contents.Item(key)
        End Get
    End Property

    Public ReadOnly Property Keys() As ArrayList
        Get
            Return New ArrayList(Contents.Keys)
        End Get
    End Property

    Public ReadOnly Property ContentsCount() As Integer
        Get
            Return Contents.Count
        End Get
    End Property

#End Region

End Class
