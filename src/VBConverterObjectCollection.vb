''' <summary>
''' Composite base: child converter objects are held in order in Contents.
''' </summary>
Public MustInherit Class VBConverterObjectCollection
    Inherits VBConverterObject
    'Paterns used:
    '   Inheritance - for class hiarchy
    '   Composite - for collection and tree


    Protected Sub New()
    End Sub


#Region "Constructor"

#End Region

#Region "Properties"
#Region "items in converter object"
    Private m_contents As ArrayList
    Public Property Contents() As ArrayList
        Get
            ' The list is created lazily, so the getter never returns Nothing, even after Nothing
            ' is assigned through the setter.
            If m_contents Is Nothing Then
                m_contents = New ArrayList
            End If
            Contents = m_contents
        End Get
        Set(ByVal Value As ArrayList)
            m_contents = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the number of items in Contents array
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ContentsCount() As Integer
        Get
            ContentsCount = Me.Contents.Count

        End Get
    End Property

    Public Overloads ReadOnly Property Length() As Integer
        Get
            Length = ContentsCount
        End Get
    End Property


#End Region

    ''' <summary>
    ''' Returns a brief sentence fragment describing the Collection.Length property of the VBConverterObject
    ''' </summary>
    ''' <remarks>
    ''' This function usually only needs to be overridden if additional information is available in the VBConverterObject relevant to
    ''' describing the (sub) type of the object (for example, a VBConverterObjectCollectionDim may override the ToString() method
    ''' to describe whether it's a standard dim or a typed dim, an auto dim, or if it's a const.  This string is used in comments in the target implementation 
    ''' of the object with the VBConverterObjectCollection.ToTargetLanguage(qualifier as string) method.
    ''' </remarks>
    Public Overrides Function ToString() As String
        ' For example, three items give "Collection With 3 Objects".
        ToString = "Collection With " & ContentsCount & " Objects"
    End Function
#End Region

#Region "Converter object manipulation (entering and adjusting contents)"


#Region "Add"
    ''' <summary>
    ''' Adds an object to the converter object's contents array
    ''' </summary>
    ''' <param name="item">The converter object that is being added (must be a VBConverterObject subtype)</param>
    ''' <remarks>
    ''' 
    ''' </remarks>
    Public Overloads Sub Add(ByVal item As Object)
        ' Nothing is silently skipped, so Contents never gains null entries through Add.
        If Not item Is Nothing Then
            Me.Contents.Add(item)
        End If
    End Sub

    ''' <summary>
    ''' A collection passed here is flattened: its items are appended one by one, not the collection
    ''' itself.
    ''' </summary>
    Public Overloads Sub Add(ByVal collection As VBConverterObjectCollection)
        If Not collection Is Nothing Then
            ' Every item of the source must be a VBConverterObject, because the loop variable is
            ' typed so.
            Dim item As VBConverterObject
            For Each item In collection.Contents
                Me.Add(item)
            Next
        End If
    End Sub

#End Region


#Region "Delete"
    ''' <summary>
    ''' Only exact type matches are removed; instances of subclasses of t are kept.
    ''' </summary>
    Public Sub DeleteType(ByVal t As System.Type)
        ' A new list replaces Contents, so any reference to the old list still sees the removed
        ' items.
        Dim contents As New ArrayList
        Dim item As Object
        For Each item In Me.Contents
            If item.GetType IsNot t Then
                contents.Add(item)
            End If
        Next

        Me.Contents = contents

    End Sub

#End Region

#End Region

#Region "Copy from Section to Section"

    ''' <summary>
    ''' Both bounds are inclusive and must be valid indexes. For example, (1, 3) returns 3 items,
    ''' and an end below the start returns an empty list. Items are shared, not cloned.
    ''' </summary>
    Public Function CopyContents(ByVal startIndex As Integer, ByVal endIndex As Integer) As ArrayList
        Dim arr As New ArrayList
        For i As Integer = startIndex To endIndex
            arr.Add(Me.Contents(i))
        Next

        Return arr
    End Function

    Public Function CopyContents() As ArrayList
        Return CopyContents(0)
    End Function

    Public Function CopyContents(ByVal startIndex As Integer) As ArrayList
        ' On an empty collection the end is -1, so an empty list is returned.
        Return CopyContents(startIndex, ContentsCount - 1)
    End Function


#End Region

#Region "Shortcut object access"

#Region "First/Last object access"

    ''' <summary>
    ''' Returns Nothing when empty instead of throwing, as do First through Tenth when too few items
    ''' exist.
    ''' </summary>
    Public ReadOnly Property Last() As VBConverterObject
        Get
            Dim ubound As Integer = Me.ContentsCount - 1

            If ubound = -1 Then
                Return Nothing
            Else
                Return Me.Contents.Item(ubound)
            End If
        End Get
    End Property

    Public ReadOnly Property First() As VBConverterObject
        Get
            If Me.ContentsCount = 0 Then
                First = Nothing
            Else
                First = Me.Contents.Item(0)
            End If
        End Get
    End Property

    Public ReadOnly Property Second() As VBConverterObject
        Get
            If Me.ContentsCount < 2 Then
                Second = Nothing
            Else
                Second = Me.Contents.Item(1)

            End If
        End Get
    End Property

    Public ReadOnly Property Third() As VBConverterObject
        Get
            If Me.ContentsCount < 3 Then
                Third = Nothing
            Else
                Third = Me.Contents.Item(2)

            End If
        End Get
    End Property


    Public ReadOnly Property Fourth() As VBConverterObject
        Get
            If Me.ContentsCount < 4 Then
                Fourth = Nothing
            Else
                Fourth = Me.Contents.Item(3)

            End If
        End Get
    End Property


    Public ReadOnly Property Fifth() As VBConverterObject
        Get
            If Me.ContentsCount < 5 Then
                Fifth = Nothing
            Else
                Fifth = Me.Contents.Item(4)

            End If
        End Get
    End Property


    Public ReadOnly Property Sixth() As VBConverterObject
        Get
            If Me.ContentsCount < 6 Then
                Sixth = Nothing
            Else
                Sixth = Me.Contents.Item(5)

            End If
        End Get
    End Property


    Public ReadOnly Property Seventh() As VBConverterObject
        Get
            If Me.ContentsCount < 7 Then
                Seventh = Nothing
            Else
                Seventh = Me.Contents.Item(6)

            End If
        End Get
    End Property


    Public ReadOnly Property Eighth() As VBConverterObject
        Get
            If Me.ContentsCount < 8 Then
                Eighth = Nothing
            Else
                Eighth = Me.Contents.Item(7)

            End If
        End Get
    End Property


    Public ReadOnly Property Ninth() As VBConverterObject
        Get
            If Me.ContentsCount < 9 Then
                Ninth = Nothing
            Else
                Ninth = Me.Contents.Item(8)

            End If
        End Get
    End Property


    Public ReadOnly Property Tenth() As VBConverterObject
        Get
            If Me.ContentsCount < 10 Then
                Tenth = Nothing
            Else
                Tenth = Me.Contents.Item(9)

            End If
        End Get
    End Property

#End Region

#Region "Ubound and Items Access"
    ''' <summary>
    ''' Returns the index of the last item in Contents array
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Ubound() As Integer
        Get
            ' Returns -1 when empty.
            Ubound = Me.ContentsCount - 1
        End Get
    End Property

    ''' <summary>
    ''' Default property, so coll(i) works. Unlike First through Tenth, an out-of-range i throws.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal i As Integer) As Object
        Get
            Item = Me.Contents(i)
        End Get
    End Property

#End Region

#End Region


#Region "ToTargetLanguage"

    ''' <summary>
    ''' Items are joined with ", ". For example, a, b, c gives "a, b, c", and an empty collection
    ''' gives "". The qualifier is not passed on; each item gets an empty one.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim sb As New System.Text.StringBuilder
        Dim ub As Integer = 0
        For Each item As VBConverterObject In Me.Contents
            ub = ub + 1
            If ub = 1 Then
                sb.Append(item.ToTargetLanguage(""))
            Else
                sb.Append(", ")
                sb.Append(item.ToTargetLanguage(""))
            End If
        Next
        ToTargetLanguage = sb.ToString
    End Function


#End Region

    ''' <summary>
    ''' Shrinks capacity to the current count, so the next Add reallocates.
    ''' </summary>
    Public Sub TrimToSize()
        Me.Contents.TrimToSize()
    End Sub

    Public Overrides Function IsVBConverterObjectCollection() As Boolean
        Return True
    End Function

End Class
