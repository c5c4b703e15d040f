' Splits a string on a delimiter into the growing StringArray and joins the array back together.
' Option Compare Text makes InStr match letters in the delimiter without regard to case. MakeArray
' appends to whatever is already held, so Reset must be called between unrelated splits.
Option Compare Text

Public Class cStringToArray2
    Private m_Count As Integer = 0
    Friend StringArray() As String

    Friend Sub MakeArray(ByVal NewString As String, ByVal Delimiter As String)
        If Delimiter Is Nothing Then
            Delimiter = "-"
        End If
        Dim LastPosition As Integer = InStr(NewString, Delimiter)
        If (LastPosition > 0) Then
            ReDim Preserve Me.StringArray(m_Count)
            Me.StringArray(m_Count) = Left(NewString, LastPosition - 1)
            ' For "a-b-c" with "-", LastPosition is 2, "a" is stored, and Right takes 5-2-1+1=3
            ' characters, "b-c", which the recursion then splits again.
            NewString = Right(NewString, NewString.Length - LastPosition - Delimiter.Length + 1)
            m_Count += 1
            MakeArray(NewString, Delimiter)
            Exit Sub
        End If
        ' The text after the last delimiter, or the whole string when there is none, becomes the
        ' final element, so "" still adds one empty element.
        ReDim Preserve Me.StringArray(m_Count)
        Me.StringArray(m_Count) = NewString
        m_Count = m_Count + 1
    End Sub

    Friend Function MakeString(ByVal Delimiter As String) As String
        Dim Result As String = ""
        If Not Me.StringArray Is Nothing Then
            For I As Integer = Me.StringArray.GetLowerBound(0) To Me.StringArray.GetUpperBound(0)
                If I > Me.StringArray.GetLowerBound(0) Then
                    Result += Delimiter
                End If
                Result += Me.StringArray(I)
            Next
        End If
        Return Result
    End Function

    Friend Sub Reset()
        ' Reset leaves a one-element array holding Nothing, so MakeString then returns "", and the
        ' next MakeArray overwrites that slot because m_Count is 0.
        ReDim Me.StringArray(0)
        m_Count = 0
    End Sub

    Friend ReadOnly Property Count() As Integer
        Get
            Return m_Count
        End Get
    End Property
End Class
