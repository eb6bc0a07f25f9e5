''' <summary>
''' Abstract base for conversion problems that can carry the LogicalLine they concern, set through a
''' protected constructor; the collection type adds no members to VBConverterObjectCollection.
''' </summary>
Public NotInheritable Class ConversionProblemCollection
    Inherits VBConverterObjectCollection
End Class
Public MustInherit Class ConversionProblem
   Inherits VBConverterObject

   ' the root of all conversion problems

   Private m_LogicalLine As LogicalLine

   Property LogicalLine() As LogicalLine
      Get
         Return m_LogicalLine
      End Get
      Set(ByVal Value As LogicalLine)
         m_LogicalLine = Value
      End Set
   End Property

#Region "Creation"
   Protected Sub New()
   End Sub

   ''' <summary>
   ''' Runs the parameterless constructor first, then records the line.
   ''' </summary>
   Protected Sub New(ByVal line As LogicalLine)
      MyClass.New()
      Me.LogicalLine = line
   End Sub
#End Region

End Class
