' Indexes identifier tokens by upper-cased name. Each key maps to a
' SameNamedIdentifierTokenCollection bucket holding every token added under that name. Add
' normalizes the key, and ResolveTerm finds a term's bucket, optionally under a namespace, and
' lets the bucket decide. MethodsNamed and OverridableMethodNamed filter a bucket down to routine
' lines.
Option Strict On

Public Class IdentifierIndexedCollection
    Inherits VBConverterIndexedObjectCollection

    Public Sub New()
    End Sub

    Public Overridable Overloads Sub Add(ByVal t As IdentifierToken)
        Dim key As String
        ' Brackets and the target special character are removed, so "[Class]" and "Class" share
        ' the key "CLASS".
        key = Replace(Replace(t.Value.ToUpper, "[", ""), "]", "")
        key = Replace(key, ModJSharp.TargetSpecialChar, "")

        Add(key, t)
    End Sub
    Protected Overridable Overloads Sub Add(ByVal key As String, ByVal t As IdentifierToken)
        ' "Me" is never indexed, in any letter case.
        If key.ToUpper = "ME" Then Exit Sub
        ' The first token for a key creates its bucket, and later tokens with the same key are
        ' appended to it.
        If Not Me.Contains(key) Then
            MyBase.Add(key, New SameNamedIdentifierTokenCollection)
        End If
        CType(Item(key), SameNamedIdentifierTokenCollection).Add(t)

    End Sub
    'Resolve the given token to see if it is found in the identifiercollection  
    Default Public ReadOnly Overloads Property ResolveTerm(ByVal term As Term, Optional ByVal namespaceString As String = "") As Boolean
        Get
            Dim tstr As String = term.Term.ToUpper
            ' The namespace becomes a prefix unless the term equals it. For example, namespace "A"
            ' with term "b" looks up "A.B".
            If namespaceString <> "" Then
                If tstr = namespaceString.ToUpper Then
                Else
                    tstr = namespaceString.ToUpper & "." & tstr
                End If
            End If
            If Not Me.Contains(tstr) Then
                ' Fallback for handler names: 12 is the length of "EVENTHANDLER", so
                ' "FOOEVENTHANDLER" retries as "FOO".
                If tstr Like "*EVENTHANDLER" Then
                    tstr = Left(tstr, tstr.Length - 12)
                    If Not Me.Contains(tstr) Then
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
            ' Once a key is found, the bucket's default property decides whether this particular
            ' term resolves.
            Return CType(Item(tstr), SameNamedIdentifierTokenCollection)(term)
        End Get
    End Property

    Public ReadOnly Overloads Property MethodsNamed(ByVal name As String) As LogicalLineCollection
        Get
            Dim methodlist As SameNamedIdentifierTokenCollection
            Dim value As LogicalLineCollection
            Dim nameu As String = name.ToUpper
            Dim tok As Token
            Dim m As RoutineLineAbstract

            ' An unknown name gives Nothing, while a known name with no routine lines gives an
            ' empty collection.
            If Not Me.Contains(nameu) Then
                Return Nothing
            End If
            methodlist = CType(Item(nameu), SameNamedIdentifierTokenCollection)
            value = New LogicalLineCollection
            For Each tok In methodlist.Contents
                If tok.LogicalLine.IsRoutineLineAbstract() Then
                    m = CType(tok.LogicalLine, RoutineLineAbstract)
                    value.Add(m)
                End If
            Next tok
            Return value
        End Get
    End Property

    Public ReadOnly Overloads Property OverridableMethodNamed(ByVal name As String) As RoutineLineAbstract
        Get
            Dim methodlist As SameNamedIdentifierTokenCollection
            Dim nameu As String = name.ToUpper
            Dim m As RoutineLineAbstract

            If Not Me.Contains(nameu) Then
                Return Nothing
            End If
            methodlist = CType(Item(nameu), SameNamedIdentifierTokenCollection)
            For Each tok As Token In methodlist.Contents
                If tok.LogicalLine.IsRoutineLineAbstract() Then
                    m = CType(tok.LogicalLine, RoutineLineAbstract)
                    ' Returns the first Overridable or MustOverride routine in the order the
                    ' tokens were added to the bucket.
                    If m.IsOverridable Or m.IsMustOverride Then
                        Return m
                    End If
                End If
            Next tok
            Return Nothing
        End Get

    End Property


End Class
