''' <summary>
''' Option Strict line, matched on Option then Strict with at least two tokens. The constructor
''' taking an UndefinedLine registers it as File.OptionStrictLine, replacing any earlier one; the
''' parameterless constructor does not.
''' </summary>
Public NotInheritable Class OptionStrictLine
    Inherits BinaryOptionLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        File.OptionStrictLine = Me
    End Sub

#Region "Class Attributes"

    ''' <summary>Returns true for a statement of the form 
    ''' Option Strict </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then
                Return False
            End If

            If u.FirstLogicalToken.IsOptionToken AndAlso u.SecondLogicalToken.IsStrictToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
#End Region

End Class
