' Offers string helpers for spotting disallowed characters, reading or bumping a trailing number,
' and splitting a line into fields. The character checks and IncrementString only forward to
' PSC.Framework.Util.StringUtils. GetSerialString and AdditionString scan from the end for a run
' of single characters accepted by PSC.Framework.Util.NumberUtils.IsNumeric. Each SplitData
' overload builds separator and quote lists and passes them to the three-argument form, which
' walks the line one character at a time.
Imports PSC.Framework.Util

Namespace Common.Util
    ''' <summary>
    ''' 字符串类
    ''' </summary>
    Public Class StringUtils

        ''' <summary>
        ''' 檢查字符串是否存在不允許的虛字符
        ''' </summary>
        ''' <param name="value">字符串</param>
        ''' <returns>不存在返回True，</returns>
        Public Shared Function HasExclusionCharacter(ByVal value As String) As Boolean
            ' This is the default set passed to the two-argument overload; the doubled quote
            ' inside the literal stands for one double-quote character.
            Dim exclusionString As String = "\/:;*?""'&<>|,#"
            Return HasExclusionCharacter(exclusionString, value)
        End Function

        ''' <summary>
        ''' 檢查字符串是否存在不允許的虛字符
        ''' </summary>
        ''' <param name="exclusionString">排除使用的虛字符</param>
        ''' <param name="value">字符串</param>
        ''' <returns>不存在返回True，</returns>
        Public Shared Function HasExclusionCharacter(ByVal exclusionString As String,
                                                     ByVal value As String) As Boolean
            Return PSC.Framework.Util.StringUtils.HasExclusionCharacter(exclusionString, value)
        End Function

        ''' <summary>
        ''' 增量字符串
        ''' </summary>
        ''' <param name="value">數值</param>
        Public Shared Function IncrementString(ByVal value As String) As String
            Return PSC.Framework.Util.StringUtils.IncrementString(value)
        End Function

        ''' <summary>
        ''' 取得字符串後的序號
        ''' </summary>
        ''' <param name="value">字符串</param>
        Public Shared Function GetSerialString(ByVal value As String) As String
            If String.IsNullOrEmpty(value) Then Return String.Empty

            Dim serial As String = String.Empty
            Dim strserial As String
            ' The loop walks backward and stops at the first character IsNumeric rejects, so only
            ' the trailing run is kept. Example: "LOT017" collects "017", while "A1B2" collects
            ' only "2".
            For i = value.Length - 1 To 0 Step -1
                Dim s As String = value.Substring(i, 1)
                If PSC.Framework.Util.NumberUtils.IsNumeric(s) Then
                    serial = s & serial
                Else
                    Exit For
                End If
            Next
            ' A run that IsNumeric rejects returns String.Empty before CDec is reached.
            If PSC.Framework.Util.NumberUtils.IsNumeric(serial) = False Then
                Return String.Empty
            End If
            ' Padding back to the original length keeps leading zeros: "AB0042" gives "0042".
            ' CDec holds runs of up to 28 digits, such as a date-based "20240101123045".
            strserial = CStr(CDec(serial)).PadLeft(serial.Length, "0"c)
            Return strserial
        End Function

        ''' <summary>
        ''' 取得字符串後序號加1
        ''' </summary>
        ''' <param name="value">字符串</param>
        ''' <param name="add">增加數</param>
        Public Shared Function AdditionString(ByVal value As String, ByVal add As Integer) As String
            ' An empty or Nothing value yields just the increment, e.g. add 5 gives "5".
            If String.IsNullOrEmpty(value) Then Return add.ToString

            Dim old_serial As String = String.Empty
            For i = value.Length - 1 To 0 Step -1
                Dim s As String = value.Substring(i, 1)
                If PSC.Framework.Util.NumberUtils.IsNumeric(s) Then
                    old_serial = s + old_serial
                Else
                    Exit For
                End If
            Next
            ' When the trailing run fails IsNumeric, add is appended to the whole string rather
            ' than summed.
            If PSC.Framework.Util.NumberUtils.IsNumeric(old_serial) = False Then
                Return value & CStr(add)
            End If
            ' The prefix is everything before the trailing run, so "LOT0099" splits into "LOT" and
            ' "0099".
            Dim prefix As String = value.Substring(0, value.Length - old_serial.Length)
            ' The sum is padded back to the old width: 99 + 1 = 100 gives "0100". PadLeft never
            ' truncates, so "A99" plus 1 becomes "A100". A negative sum keeps its minus sign:
            ' "A05" plus -10 gives "A-5".
            Dim new_serial As String = CStr(CDec(old_serial) + add).PadLeft(old_serial.Length, "0"c)
            Return prefix + new_serial
        End Function

        ''' <summary>
        ''' 分隔字符串
        ''' </summary>
        ''' <param name="line">要分離的字符串</param>
        Public Shared Function SplitData(ByVal line As String) As String()

            '設置默認的分隔符
            '空格
            '逗號
            Dim separators As New List(Of String)
            ' With both space and comma as separators, "a, b" yields two fields, because the empty
            ' gap between them is never stored.
            separators.Add(" ")
            separators.Add(",")

            '指定雙引號包含的文本是一個完整的字段
            Dim quotes As New List(Of String)
            quotes.Add("""")
            Return SplitData(line, separators, quotes)
        End Function

        ''' <summary>
        ''' 分隔字符串
        ''' </summary>
        ''' <param name="line">要分離的字符串</param>
        ''' <param name="separator">分隔符</param>
        ''' <param name="quote">引號</param>
        Public Shared Function SplitData(ByVal line As String,
                                         ByVal separator As String,
                                         ByVal quote As String) As String()
            '設置用戶指定的分隔符
            Dim separators As New List(Of String)
            separators.Add(separator)

            '用戶指定的用於標識字段數值的前掩碼 Mask
            '一般用雙引號 "  數值  "
            '有些用 \
            Dim quotes As New List(Of String)
            quotes.Add(quote)
            Return SplitData(line, separators, quotes)
        End Function

        ''' <summary>
        ''' 分隔字符串
        ''' </summary>
        ''' <param name="line">源文本字符串</param>
        ''' <param name="separators">分隔符</param>
        ''' <param name="quotes">前掩碼標識符</param>
        ''' <returns>分離后的文本數組</returns>
        Public Shared Function SplitData(ByVal line As String,
                                         ByVal separators As List(Of String),
                                         ByVal quotes As List(Of String)) As String()

            '表單上的字段數，建立字段數組
            Dim fields As New List(Of String)

            '臨時變量，用以構成的數值，追加到字段數組中
            Dim current_value As String = String.Empty

            '是否在引號(數據)之內
            Dim inside_quotes As Boolean = False

            '開始分割指定的值換成逐字循環
            Do While Not String.IsNullOrEmpty(line)
                '取得當前的字符
                Dim current_char As String = line.Substring(0, 1)
                ' Separators are tested before quotes, so a character in both lists acts as a
                ' separator. Each entry is compared with a one-character string, so a separator or
                ' quote entry longer than one character never matches.
                If separators.Contains(current_char) Then
                    '當前值是不是一個分隔符
                    If inside_quotes Then
                        'if 處於前掩碼(Mask)之內，因此，作為數值的一部分之一
                        current_value &= current_char
                    ElseIf String.IsNullOrEmpty(current_value) = False Then
                        '否則，令數值結束，將數值注入字段數組中，開始構成新的數值
                        fields.Add(current_value)
                        ' Only non-empty values are stored, so runs of separators collapse: "a,,b"
                        ' gives "a" and "b". An empty quoted pair adds no field.
                        current_value = String.Empty
                    End If
                ElseIf quotes.Contains(current_char) Then
                    '當前的值是否是一個前掩碼包圍符
                    '如果處於前掩碼範圍內，表示結束的符號
                    inside_quotes = Not inside_quotes
                Else
                    '當前數值不是字段定界符，
                    current_value &= current_char
                End If

                '移除已處理完畢的字符串
                line = line.Remove(0, 1)
            Loop

            '循環結束時，如果有一個值，則其是有效的
            If String.IsNullOrEmpty(current_value) = False Then
                ' A value still open at the end is kept, including one inside an unclosed quote.
                ' Trace of a, "b c",d with the defaults: a is stored at the comma and the space is
                ' skipped. The quotes then toggle and are dropped while "b c" keeps its space, and
                ' the next comma stores it. Finally d is stored here, giving three fields.
                fields.Add(current_value)
            End If

            '無字段時，添加空字符串(length = 0)到字段數組
            If fields.Count = 0 Then fields.Add(line)

            ' When no field was found, line has been consumed to "" or was Nothing from the start.
            ' The array then holds that single leftover value rather than being empty.
            Return fields.ToArray
        End Function

    End Class
End Namespace
