Option Strict On
''' <summary>
''' Type-name token for the source word "Integer", given by Keyword (and so also by Value). In
''' declarations it always renders as "int".
''' </summary>
Public NotInheritable Class IntegerVariableTypeToken
    Inherits VBVariableTypeToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

#End Region

    Public Overrides Function IsIntegerVariableTypeToken() As Boolean

        Return True

    End Function

#Region " Integer Pattern "

    'No need to generate, it's a word "Integer" directly used in the keyword

#End Region


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Integer"
        End Get
    End Property

#Region " ToTargetLanguage "

    ''' <summary>
    ''' Maps the Integer type name to "int" and ignores the qualifier.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Return "int"

    End Function

#End Region

End Class
