''' <summary>
''' Splits the tokens inside an argument list into one CallingArgumentTokenCollection per argument
''' and answers questions about them: named arguments, target types, System.Type values and whether
''' the list belongs to a New expression. The constructor also records the identifier two logical
''' tokens before the first argument, which is normally the called name before "(".
''' IsConstructorArguments later checks whether New comes before that identifier.
''' </summary>
Public NotInheritable Class ArgumentCollection
    Inherits VBConverterObjectCollection


    ''' <summary>
    ''' Stays Nothing when the token two logical places before startIndex is not an identifier
    ''' reference, and IsConstructorArguments then returns False.
    ''' </summary>
    Private m_IdentifierReferenceToken As IdentifierReferenceToken = Nothing

    Public Sub New()
    End Sub


    Public Sub New(ByVal tc As TokenCollection, ByVal startIndex As Int32, ByVal endIndex As Int32)
        Me.New()
        Dim currentArgumentStartPos As Int32
        ' should always start with a name

        currentArgumentStartPos = startIndex
        Dim ParenLev As Int32 = 0
        Dim bracketLev As Int32 = 0
        Dim i As Int32
        Dim vToken As Token
        vToken = tc.Token(startIndex)


        ' Walks back past the opening parenthesis: for "f ( a , b )" with startIndex on a, the
        ' first step reaches "(" and the second reaches f.
        If Not vToken Is Nothing Then
            vToken = vToken.PrevLogicalToken
            If Not vToken Is Nothing Then
                vToken = vToken.PrevLogicalToken
                If vToken IsNot Nothing AndAlso vToken.IsIdentifierReferenceToken Then
                    Me.IdentifierReferenceToken = CType(vToken, IdentifierReferenceToken)
                End If
            End If
        End If

        ' Commas split arguments only at parenthesis and bracket depth zero, so "a , g ( b , c ) ,
        ' d" gives three arguments: a, g ( b , c ) and d.
        For i = startIndex To endIndex

            vToken = tc.Token(i)

            If vToken.IsLeftParenToken Then
                ParenLev += 1
            ElseIf vToken.IsRightParenToken Then
                ParenLev -= 1
            ElseIf vToken.IsArrayStartToken Then
                bracketLev += 1
            ElseIf vToken.IsArrayEndToken Then
                bracketLev -= 1
            ElseIf vToken.IsCommaToken AndAlso ParenLev = 0 AndAlso bracketLev = 0 Then


                ' The name is dropped only when the slice spans at most three tokens and its
                ' second token is ":=". For "x := 5" the argument starts at 5, but a longer value
                ' such as "x := a + b" keeps the name in the slice.
                If currentArgumentStartPos + 2 >= i - 1 AndAlso tc.Token(currentArgumentStartPos + 1).IsColonEqualsToken Then
                    ' named variable skip the name
                    currentArgumentStartPos = currentArgumentStartPos + 2
                End If
                ' Two adjacent commas give a slice whose end index is one less than its start.
                Me.Contents.Add(New CallingArgumentTokenCollection(tc, currentArgumentStartPos, i - 1))
                currentArgumentStartPos = i + 1
            End If
        Next i

        ' After a trailing comma currentArgumentStartPos lies past endIndex, so no empty final
        ' argument is added.
        If currentArgumentStartPos <= endIndex Then
            If currentArgumentStartPos + 2 >= endIndex AndAlso tc.Token(currentArgumentStartPos + 1).IsColonEqualsToken Then
                ' named variable skip the name
                currentArgumentStartPos = currentArgumentStartPos + 2
            End If
            Me.Contents.Add(New CallingArgumentTokenCollection(tc, currentArgumentStartPos, endIndex))
        End If
    End Sub
    Public Property IdentifierReferenceToken() As IdentifierReferenceToken
        Get
            Return m_IdentifierReferenceToken
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_IdentifierReferenceToken = Value
        End Set
    End Property

    Public Function HasNamedArguments() As Boolean

        Dim c As CallingArgumentTokenCollection
        For Each c In Me.Contents
            ' In Visual Basic an ArgumentName of Nothing compares equal to "", so unnamed
            ' arguments never count.
            If c.ArgumentName <> "" Then Return True
        Next
        Return False
    End Function
    Public Function HasArgumentNamed(ByVal argumentName As String) As Boolean
        If ArgumentNamed(argumentName) Is Nothing Then Return False

        Return True
    End Function
    Public Function ArgumentNamed(ByVal argumentName As String) As CallingArgumentTokenCollection

        ' Names compare case-insensitively. Any exception, such as one from a Nothing
        ' argumentName, yields Nothing, which HasArgumentNamed reports as False.
        Try
            Dim c As CallingArgumentTokenCollection
            For Each c In Me.Contents
                If Not c Is Nothing Then
                    If c.ArgumentName IsNot Nothing AndAlso c.ArgumentName.ToUpper = argumentName.ToUpper Then
                        Return c
                    End If
                End If
            Next
            Return Nothing
        Catch e As Exception
            Return Nothing
        End Try
    End Function

    Public Function TypeString() As String
        Dim RetValue As String = ""
        Try
            Dim c As CallingArgumentTokenCollection


            ' Each type is followed by a space, so the result ends with one. On an exception, the
            ' types gathered so far are returned.
            For Each c In Me.Contents
                If Not c Is Nothing Then
                    RetValue += c.TypeToTargetType + " "
                End If
            Next
            Return RetValue
        Catch e As Exception
            Return RetValue
        End Try
    End Function

    Public Sub AddOneToAllArguments()
        ' This is used for m_dimension
        Dim c As CallingArgumentTokenCollection
        For Each c In Me.Contents
            c.AddOne()
        Next
    End Sub
    Public Function TypeArray() As Type()
        Dim RetValue As Type()
        Dim Count As Int32
        ' With no arguments Count is -1 and ReDim yields an empty array.
        Count = Me.ContentsCount - 1

        ReDim RetValue(Count)
        Dim i As Int32
        For i = 0 To Count
            RetValue(i) = CType(Me.Contents(i), CallingArgumentTokenCollection).SystemType
        Next

        Return RetValue
    End Function

    ''' <summary>
    ''' True for "New Foo(1)", where the token before the recorded Foo is New.
    ''' </summary>
    Public Function IsConstructorArguments() As Boolean
        If Me.identifierReferenceToken Is Nothing Then Return False
        Dim t As Token
        t = Me.identifierReferenceToken.PrevLogicalToken
        If t Is Nothing Then Return False
        Return t.IsNewToken
    End Function
End Class
