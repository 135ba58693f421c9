' Turns a formula in x into a compiled function. IsPureExpression checks the formula first. One of
' the two generator methods then wraps it in a small VB source with a shared calculation.calculate
' method, and VBCodeProvider compiles that source in memory. The constructor keeps the compiled
' method so DoWork can call it many times, while TryCompile runs the same check and compile only
' to report messages. GenerateMode 0 selects Integer arithmetic and 1 selects Decimal.
Imports System.Reflection
Imports Microsoft.VisualBasic
Imports System.CodeDom.Compiler

Public Class CodeBlocks
    ''' <summary>
    ''' Set only by the constructor, so DoWork works only on an object whose construction did not
    ''' raise.
    ''' </summary>
    Private CalculateMethod As MethodInfo
    Sub New(ByVal formula As String, ByVal GenerateMode As Integer)
        Dim VB As New VBCodeProvider
        Dim CP As New CompilerParameters()
        CP.ReferencedAssemblies.Add("System.dll")
        CP.GenerateExecutable = False
        CP.GenerateInMemory = True
        Dim CR As CompilerResults
        ' The check runs before any source is built, so a rejected formula raises error 513 with
        ' FormulaError as its description and nothing is compiled.
        If Not IsPureExpression(formula) Then Err.Raise(513, Me, FormulaError)
        Select Case GenerateMode
            Case 0
                CR = VB.CompileAssemblyFromSource(CP, GenerateCodeBlocks_xMath_int(formula))
            Case 1
                CR = VB.CompileAssemblyFromSource(CP, GenerateCodeBlocks_xMath_deci(formula))
        End Select
        If CR.Errors.Count > 0 Then Err.Raise(513, Me, CreateErrorDescription(CR.Errors))
        ' The type and method names here must match the text written by the generator methods.
        CalculateMethod = CR.CompiledAssembly.GetType("calculation").GetMethod("calculate")
    End Sub

    Public Shared Function TryCompile(ByVal formula As String, ByVal GenerateMode As Integer) As String
        Dim VB As New VBCodeProvider
        Dim CP As New CompilerParameters()
        CP.ReferencedAssemblies.Add("System.dll")
        CP.GenerateExecutable = False
        CP.GenerateInMemory = True
        Dim CR As CompilerResults
        If Not IsPureExpression(formula) Then Return FormulaError
        Select Case GenerateMode
            Case 0
                CR = VB.CompileAssemblyFromSource(CP, GenerateCodeBlocks_xMath_int(formula))
            Case 1
                CR = VB.CompileAssemblyFromSource(CP, GenerateCodeBlocks_xMath_deci(formula))
        End Select
        ' When the compiler reports no errors the loop adds nothing, so the caller gets message
        ' text only for a failed check or a failed compile.
        Return CreateErrorDescription(CR.Errors)
    End Function

    ''' <summary>
    ''' Invoked with no target because calculate is Shared, and parameters should hold one value
    ''' that fits x's type for the mode: with formula "x*2+1" in mode 0, DoWork(3) gives 7. An
    ''' exception thrown inside the formula reaches the caller wrapped by reflection.
    ''' </summary>
    Public Function DoWork(ByVal ParamArray parameters() As Object) As Object
        Return CalculateMethod.Invoke(Nothing, parameters)
    End Function

    ''' <summary>
    ''' Puts each compiler message on its own line, in the order the collection lists them.
    ''' </summary>
    Private Shared Function CreateErrorDescription(ByRef Errors As CompilerErrorCollection) As String
        Dim rtnStr As String = ""
        For i As Integer = 0 To Errors.Count - 1
            rtnStr &= Errors(i).ErrorText & vbCrLf
        Next
        Return rtnStr
    End Function

    Private Const FormulaError As String = "表达式只能含有 x、数字、运算符（+ - * / \ ^ Mod）、括号、逗号和 Math 的函数" & vbCrLf

    ''' <summary>
    ''' A formula is compiled and run in this process, so it may hold nothing but x, numbers, the
    ''' arithmetic operators, brackets, commas and Math's functions, on one line: no statement, no
    ''' string and no other member can get in.
    ''' </summary>
    Private Shared Function IsPureExpression(ByVal formula As String) As Boolean
        ' IgnoreCase lets "X", "MOD" and "math.sqrt" through, which VB accepts as written. For
        ' example, "Math.Sqrt(x)+1" matches, while "x.ToString" does not, because "ToString" fits
        ' no alternative.
        Return Text.RegularExpressions.Regex.IsMatch(formula, "^([ \t0-9.,()+\-*/\\^]|\bx\b|\bMod\b|\bMath\.[a-z]+\b)*$", Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' For formula "x*2+1" the body line becomes "Return x*2+1". The formula is pasted in verbatim,
    ''' so it must be a single expression.
    ''' </summary>
    Private Shared Function GenerateCodeBlocks_xMath_int(ByVal formula As String) As String
        Dim rtnStr As String = "" & _
                    "imports System" & vbCrLf & _
                    "Public Class calculation" & vbCrLf & _
                    "Public Shared Function calculate(ByVal x as Integer) as Integer" & vbCrLf & _
                    "Return " & formula & vbCrLf & _
                    "End Function" & vbCrLf & _
                    "End Class" & vbCrLf
        Return rtnStr
    End Function

    ''' <summary>
    ''' Same shape as the Integer generator, with a Decimal parameter and result.
    ''' </summary>
    Private Shared Function GenerateCodeBlocks_xMath_deci(ByVal formula As String) As String
        Dim rtnStr As String = "" & _
                    "imports System" & vbCrLf & _
                    "Public Class calculation" & vbCrLf & _
                    "Public Shared Function calculate(ByVal x as Decimal) as Decimal" & vbCrLf & _
                    "Return " & formula & vbCrLf & _
                    "End Function" & vbCrLf & _
                    "End Class" & vbCrLf
        Return rtnStr
    End Function
End Class
