Option Strict On
''' <summary>
''' Base class of the integer-valued numeric tokens. Every subclass resolves to the same definition
''' and renders through NumericToken.
''' </summary>
Public MustInherit Class IntegerTypeToken
    Inherits NumericToken

#Region " Construction "

    Protected Sub New()

        MyBase.new()

    End Sub

    Protected Sub New(ByVal t As Token)

        MyBase.New(t)

    End Sub

#End Region

    Public Overrides Function IsIntegerTypeToken() As Boolean

        Return True

    End Function

#Region " Integer Type Pattern "

    'Complicated to enumerate. All VB numbers will be accepted

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

#End Region

#Region " Definition "

    ''' <summary>
    ''' All integer-typed tokens resolve to the external definition of System.Int32, whatever their
    ''' literal suffix.
    ''' </summary>
    Public Overrides Function Definition() As IIdentifierDefinition

        Return ExternalType.InstanceFor(GetType(Integer))

    End Function

#End Region

#Region " ToTargetLanguage "


    Public Overrides Function ToTargetLanguage( _
      Optional ByVal qualifier As String = "") As String

        Dim result As String

        ' The qualifier argument is not passed on; the base conversion is called with its default.
        result = MyBase.ToTargetLanguage()

        Return result

    End Function

#End Region

End Class
