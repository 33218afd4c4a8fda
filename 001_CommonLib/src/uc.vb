Namespace uc

    ''' <summary>
    ''' 区切り文字
    ''' </summary>
    Public Class DeliChars
        Public Const cComma As Char = ","c
    End Class

End Namespace
