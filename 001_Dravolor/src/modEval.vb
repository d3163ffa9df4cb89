' Generates VB source for a class from a form's list of function records, compiles it in memory
' with the CodeDom VB provider, and links each record to its compiled method. clsFunc holds a
' function's name, parameter names and types, body text and, after compiling, its MethodInfo.
' CompileFunctions reads and updates the clsClass held by modForm.cForm(FormID), so it must run
' before any mi or inst there is used.
Imports System.CodeDom.Compiler
Imports System.Reflection
Imports System.Runtime.CompilerServices
Module modEval
    Class clsFunc
        Friend Name As String
        ''' <summary>
        ''' paramName and paramType are parallel arrays, so index j of each forms one parameter and
        ''' both must have equal length.
        ''' </summary>
        Friend paramName() As String
        Friend paramType() As String
        Friend Code As String
        Friend mi As MethodInfo
    End Class
    Class clsClass
        Friend name As String
        Friend cFuncMPS() As clsFunc = {}
        Friend inst As Object = Nothing
        Friend Sub CompileFunctions(ByVal FormID As Integer, ByVal ClassName As String)
            Dim Code As String = ""
            Dim Parms As CompilerParameters
            Dim results As CompilerResults
            With modForm.cForm(FormID)
                ' An empty function list clears inst and skips compiling.
                If .cClass.cFuncMPS.GetUpperBound(0) = -1 Then
                    .cClass.inst = Nothing : Exit Sub
                End If
                Code &= "Imports System" & vbNewLine
                Code &= "Class " & ClassName & vbNewLine
                For i As Integer = 0 To .cClass.cFuncMPS.GetUpperBound(0)
                    ' Name "Add" with parameters a and b of type Integer yields "public function
                    ' Add(a as Integer, b as Integer) as Object".
                    Code &= "public function " & .cClass.cFuncMPS(i).Name & "("
                    For j As Integer = 0 To .cClass.cFuncMPS(i).paramName.GetUpperBound(0)
                        Code &= .cClass.cFuncMPS(i).paramName(j) & " as " & .cClass.cFuncMPS(i).paramType(j)
                        If j < .cClass.cFuncMPS(i).paramName.GetUpperBound(0) Then Code &= ", "
                    Next
                    Code &= ") as Object" & vbNewLine
                    ' The body text is inserted verbatim, so it must be valid VB statements.
                    Code &= .cClass.cFuncMPS(i).Code & vbNewLine
                    Code &= "End Function" & vbNewLine
                Next
                Code &= "End Class" & vbNewLine
                Parms = New CompilerParameters
                Parms.GenerateInMemory = True
                results = CodeDomProvider.CreateProvider(CodeDomProvider.GetLanguageFromExtension("vb")).CompileAssemblyFromSource(Parms, {Code})
                ' On failure only errors, not warnings, are shown, and inst and every mi keep
                ' their earlier values.
                If results.Errors.HasErrors Then
                    Dim msg As String = ""
                    For Each ce As CompilerError In results.Errors
                        If Not ce.IsWarning Then msg &= ce.Line & ": " & ce.ErrorText & vbNewLine
                    Next
                    MsgBox(msg) : Exit Sub
                End If
                .cClass.inst = results.CompiledAssembly.CreateInstance(ClassName)
                For i As Integer = 0 To .cClass.cFuncMPS.GetUpperBound(0)
                    ' Lookup is by name only, so overloads sharing a name make GetMethod raise an
                    ' AmbiguousMatchException.
                    .cClass.cFuncMPS(i).mi = .cClass.inst.GetType().GetMethod(.cClass.cFuncMPS(i).Name)
                Next
            End With
        End Sub
    End Class
End Module
