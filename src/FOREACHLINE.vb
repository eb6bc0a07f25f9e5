Option Explicit On
Public NotInheritable Class ForEachLine
    Inherits ForLineAbstract

#Region " Class Defs "
    Private m_Collection As CollectionExpressionTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsForEachLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The exact complement of ForLine.Match, so each For line matches exactly one of the two
    ''' classes.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.SecondLogicalToken.IsEachToken() Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Property Collection() As CollectionExpressionTokenCollection
        Get
            Return m_Collection
        End Get
        Set(ByVal Value As CollectionExpressionTokenCollection)
            m_Collection = Value
        End Set
    End Property


#End Region

    Protected Overloads Overrides Function Parse() As Boolean
        '<for>:=For Each <target id> In <expr>
        '<for>:=For Each <target id> As <type> In <expr>
        Dim iToken As Integer
        Dim lltLastLogicalToken As Token

        ' The shortest accepted form, For Each x In c, has five logical tokens.
        If LogicalTokenCount < 5 Then
            Return False
        End If

        ' Each takes the second position, so the As form uses the third through fifth tokens.
        If FourthLogicalToken.IsAsToken() Then
            Me.LoopControlVariableDef = New VariableDefinition(Me, ThirdLogicalToken.LogicalLineIndex, FifthLogicalToken.LogicalLineIndex)
            Me.LoopControlVariable = Nothing
        Else
            Me.LoopControlVariable = New IdentifierReferenceToken(ThirdLogicalToken)
            Me.LoopControlVariableDef = Nothing
        End If

        'Type fields and LoopControlVariable field have all been set
        'Time to set the Collection field


        iToken = Me.IndexOfFirstTokenType(GetType(InToken))
        If iToken = -1 Then Return False

        lltLastLogicalToken = Me.LastLogicalToken()
        If IsNothing(lltLastLogicalToken) Then Return False
        ' The collection runs from the token after In through the last logical token.
        Me.Collection = New CollectionExpressionTokenCollection(Me.Tokens, iToken + 1, lltLastLogicalToken.LogicalLineIndex)

        Return True
    End Function


    ''' <summary>
    ''' The J# form declares an IEnumerator from GetEnumerator, loops while MoveNext, and opens its
    ''' own brace. The loop variable is then assigned from get_Current.
    ''' </summary>
    Function ToJSharp() As String
        'public class foreachDim{
        'Dim i As Integer
        'Dim a As New System.Collections.ArrayList
        'a.Add(1)
        'a.Add(2)
        'a.Add(10)
        'For Each i In a

        'Next
        'End Sub
        '}
        'Becomes
        '
        '  public class foreachDim {
        '    
        '    public foreachDim() {
        '        
        '    }
        '    
        '    public static void main(String[] args) {
        '        int i;
        '        System.Collections.ArrayList a = new System.Collections.ArrayList();
        '        a.Add(1);
        '        a.Add(2);
        '        a.Add(10);
        '        for (java.util.Iterator tempVar = a.iterator(); tempVar.hasNext(); ) {
        '            int i = ((Integer) (tempVar.next()));
        '            
        '        }
        '    } //end of method foreachDim.main
        '    
        '} //end of class foreachDim

        Dim sb As New System.Text.StringBuilder
        Dim sRetVal As String
        Dim sLoopControlVariable As String
        Dim sEnumerator As String
        Dim rllContainer As RoutineLineAbstract


        'Loop control variable is either a reference or definition
        If Not (Me.LoopControlVariableDef Is Nothing) Then
            sLoopControlVariable = Me.LoopControlVariableDef.Name.ToTargetLanguage()
        Else
            sLoopControlVariable = Me.LoopControlVariable.Name(0, -1)
        End If

        ' Two loops over the same variable in one routine would otherwise declare the same
        ' enumerator twice. Names go i_Enumerator, i_Enumerator2, i_Enumerator3.
        sEnumerator = sLoopControlVariable & "_Enumerator"
        'Gotta make it unique within the routine
        rllContainer = Me.ContainingRoutineLine
        ' With no containing routine, the name is neither checked nor recorded.
        If Not rllContainer Is Nothing Then
            While rllContainer.EnumeratorNames.ContainsKey(sEnumerator)
                ' Only the last character is bumped: a trailing 2 becomes 3, and a trailing 9
                ' becomes 10.
                If IsNumeric(Microsoft.VisualBasic.Right(sEnumerator, 1)) Then
                    sEnumerator = Microsoft.VisualBasic.Left(sEnumerator, sEnumerator.Length - 1) & CStr(CInt(Microsoft.VisualBasic.Right(sEnumerator, 1)) + 1)
                Else
                    sEnumerator = sEnumerator & "2"
                End If
            End While
            ' Recorded so later loops in the same routine pick another name; only the key matters.
            rllContainer.EnumeratorNames.Add(sEnumerator, "1")
        End If


        'Variable name is the loop variable with "_Enumerator" appended
        sb.Append("System.Collections.IEnumerator ")
        sb.Append(sEnumerator)
        sb.Append(" = ")
        sb.Append(Me.Collection.ToTargetLanguage())
        sb.Append(".GetEnumerator();")
        sb.Append(vbCrLf)

        sb.Append("while (")
        sb.Append(sEnumerator)
        sb.Append(".MoveNext())")
        sb.Append(vbCrLf)
        sb.Append("{")
        sb.Append(vbCrLf)
        'Copy the existing Dim statement--changing the right hand side to the casted
        Dim sType As String = TargetObjectClass
        If Not Me.LoopControlVariableDef Is Nothing Then
            sb.Append(Me.LoopControlVariableDef.Type.ToTargetLanguage)
            sb.Append(" ")
            sb.Append(Me.LoopControlVariableDef.Name.ToTargetLanguage)
            sType = Me.LoopControlVariableDef.Type.ToTargetLanguage
        Else
            sb.Append(Me.LoopControlVariable.Name(0, -1))
            If Not Me.LoopControlVariable.Definition Is Nothing Then sType = CType(Me.LoopControlVariable.Definition, VariableConstantNameToken).Definition.Type.ToTargetLanguage
        End If
        sb.Append(" = ")
        sb.Append(ModMain.ConvertToType(sEnumerator & ".get_Current()", sType, TargetObjectClass))
        sb.Append(";")


        sRetVal = sb.ToString()

        Return sRetVal
    End Function

    ''' <summary>
    ''' C# gets a foreach header; J# is handled entirely by ToJSharp.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim sb As New System.Text.StringBuilder
        Dim sTemp As String
        Dim bNeedToAddLoopVarDef As Boolean
        sTemp = "tempLoopVar_"
        bNeedToAddLoopVarDef = False

        If TargetLanguage = TargetLanguageType.JSharp Then
            Return ToJSharp()
        End If


        sb.Append("foreach (")

        If Not Me.LoopControlVariableDef Is Nothing Then
            sb.Append(Me.LoopControlVariableDef.Type.ToTargetLanguage)
            sb.Append(" ")
            sb.Append(Me.LoopControlVariableDef.Name.ToTargetLanguage)
        Else
            ' C# foreach must declare its iteration variable. When the loop uses an existing
            ' variable, a tempLoopVar_ copy of its type (Object when the variable's definition is
            ' not resolved) is declared and then assigned back, e.g. "foreach (int tempLoopVar_i in
            ' a)" followed by "i = tempLoopVar_i;".
            If Not Me.LoopControlVariable.Definition Is Nothing Then
                Dim v As VariableConstantNameToken = CType(Me.LoopControlVariable.Definition, VariableConstantNameToken)
                If Not v Is Nothing Then
                    bNeedToAddLoopVarDef = True
                    sb.Append(v.Definition.Type.ToTargetLanguage)
                    sb.Append(" " & sTemp)
                    sb.Append(Me.LoopControlVariable.ToTargetLanguage)
                End If
            Else
                bNeedToAddLoopVarDef = True
                sb.Append(TargetObjectClass & " " & sTemp & Me.LoopControlVariable.ToTargetLanguage)
            End If
            'Does this for variable need to be def'd?  yes if not def'd already

        End If


        sb.Append(" in ")
        sb.Append(Me.Collection.ToTargetLanguage())

        sb.Append(")")
        If bNeedToAddLoopVarDef AndAlso Not Me._Reconverting Then
            sb.Append(vbCrLf)
            sb.Append(Me.LoopControlVariable.ToTargetLanguage())
            sb.Append(" = ")
            sb.Append(sTemp)
            sb.Append(Me.LoopControlVariable.ToTargetLanguage())
            sb.Append(";")
        End If
        Return sb.ToString
    End Function


    ''' <summary>
    ''' C# gets its brace after this line; the J# text already contains "{".
    ''' </summary>
    Public Overloads Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            If TargetLanguage = TargetLanguageType.JSharp Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
End Class
