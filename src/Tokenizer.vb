Namespace Zenlerio.WMCommon

    ' Splits a text at a separator: each nextToken gives the next piece, then ""
    Public Class Tokenizer
        Private m_sText As String
        Private m_sSeparator As String
        Private m_nPos As Integer

        ''' <summary>
        ''' Resets the read position so the tokenizer can be reused on a new text; the separator set
        ''' before is kept.
        ''' </summary>
        Public Sub init(ByVal s As String)
            m_sText = s
            m_nPos = 0
        End Sub

        Public Sub setSeparator(ByVal sep As String)
            m_sSeparator = sep
        End Sub

        Public Function nextToken() As String
            ' A position past the end means the last piece was already returned; at exactly Length
            ' one more empty piece comes back, as with "a," after "a".
            If m_nPos > m_sText.Length Then
                Return ""
            End If
            Dim nEnd As Integer = m_sText.IndexOf(m_sSeparator, m_nPos)
            If nEnd < 0 Then
                nEnd = m_sText.Length
            End If
            Dim token As String = m_sText.Substring(m_nPos, nEnd - m_nPos)
            ' With no separator left nEnd is Length, so this moves past the text: for "a,b" split
            ' at ",", the second call returns "b" and leaves the position at 4.
            m_nPos = nEnd + m_sSeparator.Length
            Return token
        End Function
    End Class

End Namespace
