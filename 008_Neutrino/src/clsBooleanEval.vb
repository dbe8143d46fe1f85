''' <summary>
''' Evaluates a text expression of TRUE and FALSE joined by AND and OR, with brackets, e.g.
''' " TRUE  AND ( FALSE  OR  TRUE )"; case is ignored and AND binds before OR.
''' NOT between two conditions reads as AND NOT (the definition grid's operator column). An expression that
''' is empty, has unbalanced brackets, a missing operand or an unknown word throws.
''' </summary>
Public Class clsBooleanEval
    Private m_aTokens As List(Of String)
    Private m_iPos As Integer

    Public Function Eval(ByVal sExpr As String) As Boolean
        m_aTokens = New List(Of String)
        For Each sPart As String In sExpr.Replace("(", " ( ").Replace(")", " ) ").Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            m_aTokens.Add(sPart.ToUpperInvariant)
        Next
        m_iPos = 0
        Dim bResult As Boolean = EvalOr()
        If m_iPos < m_aTokens.Count Then Throw New FormatException("Unexpected '" & m_aTokens(m_iPos) & "' in the condition")
        Return bResult
    End Function

    Private Function EvalOr() As Boolean
        Dim bResult As Boolean = EvalAnd()
        While NextIs("OR")
            m_iPos += 1
            ' Both sides are always read, so a fault on the right is found as well.
            Dim bRight As Boolean = EvalAnd()
            bResult = bResult OrElse bRight
        End While
        Return bResult
    End Function

    Private Function EvalAnd() As Boolean
        Dim bResult As Boolean = EvalTerm()
        While NextIs("AND") OrElse NextIs("NOT")
            Dim bNot As Boolean = NextIs("NOT")
            m_iPos += 1
            Dim bRight As Boolean = EvalTerm()
            bResult = bResult AndAlso (bRight Xor bNot)
        End While
        Return bResult
    End Function

    Private Function EvalTerm() As Boolean
        If m_iPos >= m_aTokens.Count Then Throw New FormatException("A condition is missing")
        Dim sToken As String = m_aTokens(m_iPos)
        m_iPos += 1
        Select Case sToken
            Case "TRUE"
                Return True
            Case "FALSE"
                Return False
            Case "("
                Dim bResult As Boolean = EvalOr()
                If Not NextIs(")") Then Throw New FormatException("A closing bracket is missing")
                m_iPos += 1
                Return bResult
            Case Else
                Throw New FormatException("Unexpected '" & sToken & "' in the condition")
        End Select
    End Function

    Private Function NextIs(ByVal sToken As String) As Boolean
        Return m_iPos < m_aTokens.Count AndAlso m_aTokens(m_iPos) = sToken
    End Function

End Class
