''' <summary>
''' Formats today's date and the current time as zero-padded strings, and rewrites a relative
''' "Recent" date term in a query into an explicit date range. It also percent-encodes text one
''' character at a time, and reads or writes settings under a fixed current-user registry key.
''' NumOdr does the zero-padding for every date and time formatter, and RecentDate builds its range
''' endpoints with DayText. ChgTxt passes each character through Chg2. RegRead and RegWrite each
''' build a fresh yzrRegistryCls, which loads the stored value when it is constructed.
''' </summary>
Module Module1
    Public Keywords As String 'キーワード文字列格納用
    Public Routines As String 'ルーチンチェック用
    Public LangMode As Integer
    ''' <summary>
    ''' Left-pads num with zeros to y digits, e.g. NumOdr(7, 2) gives "07". A number already y
    ''' digits or longer is returned unchanged, because the loop runs zero times when a is negative.
    ''' </summary>
    Function NumOdr(ByVal num As Integer, ByVal y As Integer) As String
        Dim a As Int16
        Dim zeros As String = ""
        a = y - num.ToString.Length
        Dim c As Int16

        If a <> 0 Then
            For c = 1 To a
                zeros = zeros & "0"
            Next
        End If

        NumOdr = zeros & num
    End Function

    ''' <summary>
    ''' Gives year/MM/dd with slash separators, e.g. month 3 and day 9 become "03" and "09".
    ''' </summary>
    Function Day_folder() As String
        Day_folder = Year(Today) & "/" & NumOdr(Month(Today), 2) & "/" & NumOdr(Microsoft.VisualBasic.DateAndTime.Day(Today), 2)
    End Function

    ''' <summary>
    ''' Same date as Day_folder but laid out as year_MMdd, with an underscore only after the year.
    ''' </summary>
    Function Day_folder2() As String
        Day_folder2 = Year(Today) & "_" & NumOdr(Month(Today), 2) & NumOdr(Microsoft.VisualBasic.DateAndTime.Day(Today), 2)
    End Function

    ''' <summary>
    ''' Six digits HHmmss on a 24-hour clock, since Hour returns 0 to 23.
    ''' </summary>
    Function Time_Folder() As String
        Time_Folder = NumOdr(Hour(TimeOfDay), 2) & (NumOdr(Minute(TimeOfDay), 2)) & (NumOdr(Second(TimeOfDay), 2))
    End Function

    Function RecentDate(ByVal Txt As String) As String
        ' The binary compare makes both tags case-sensitive, and text with neither tag comes back
        ' unchanged.
        If InStr(Txt, "[PDat]Recent", CompareMethod.Binary) = 0 And InStr(Txt, "[EDat]Recent", CompareMethod.Binary) = 0 Then RecentDate = Txt : Exit Function
        Dim s1 As Integer
        If InStr(Txt, "[PDat]Recent", CompareMethod.Binary) <> 0 Then s1 = InStr(Txt, "[PDat]Recent", CompareMethod.Binary) 'インデックスの位置
        ' When both tags are present, the EDat position overwrites the PDat one, so only the EDat
        ' term is rewritten in this call.
        If InStr(Txt, "[EDat]Recent", CompareMethod.Binary) <> 0 Then s1 = InStr(Txt, "[EDat]Recent", CompareMethod.Binary) 'インデックスの位置
        Dim s2 As Integer = s1
        Dim s As String
        ' Scans forward from the tag to the first ")", or to the end of the text if none follows.
        Do
            s2 = s2 + 1
            s = Mid(Txt, s2, 1)
        Loop While s <> ")" And s <> ""
        Dim dy As Integer
        ' The tag is 12 characters long, so the count starts at s1 + 12. For example,
        ' "[PDat]Recent30)" with s1 = 1 finds ")" at s2 = 15 and reads Mid(Txt, 13, 2) = "30".
        ' That text must convert to an Integer.
        dy = Mid(Txt, s1 + 12, s2 - s1 - 12) '日数
        Dim day As Date
        day = Today.AddDays(-dy)
        ' A PDat term becomes an explicit PDat range and an EDat term an EDat range. The
        ' closing ")" and everything after it are kept.
        If Mid(Txt, s1, 12) = "[PDat]Recent" Then
            RecentDate = Microsoft.VisualBasic.Left(Txt, s1 - 1) & """" & DayText(day) & """[PDat] : " & """" & DayText(Today) & """" & "[PDat]" & Microsoft.VisualBasic.Right(Txt, Len(Txt) - s2 + 1)
        Else
            RecentDate = Microsoft.VisualBasic.Left(Txt, s1 - 1) & """" & DayText(day) & """[EDat] : " & """" & DayText(Today) & """" & "[EDat]" & Microsoft.VisualBasic.Right(Txt, Len(Txt) - s2 + 1)

        End If

    End Function
    Function DayText(ByVal day As Date) As String
        DayText = day.Year & "/" & NumOdr(day.Month, 2) & "/" & NumOdr(day.Day, 2)
    End Function
    'URL文字変換
    Function ChgTxt(ByRef Txt As String) As String
        Dim ch As Int16

        ' Builds the result by appending Chg2's output for each character. For an empty Txt the
        ' loop never runs and the function returns Nothing.
        For ch = 1 To Len(Txt)
            ChgTxt = ChgTxt & Chg2(Mid(Txt, ch, 1))
        Next

    End Function

    Function URLchg(ByRef St As String) As String
        Dim i, l As Int16
        Dim cstr1 As String
        Dim s2 As Int16
        l = Len(St)

        For i = 1 To l
            s2 = InStr(St, "&amp;", CompareMethod.Binary)
            cstr1 = Mid(St, i, 5)

            If cstr1 = "&amp;" Then

            End If


            URLchg = URLchg & cstr1
        Next
    End Function
    Private Function Chg2(ByRef a As String) As String
        Dim b As String
        If a = """" Then b = "%22"
        If a = "(" Then b = "%28"
        If a = ")" Then b = "%29"
        If a = " " Then b = "+"
        If a = ":" Then b = "%3A"
        If a = ";" Then b = "%3B"
        If a = "<" Then b = "%3C"
        If a = "=" Then b = "%3D"
        If a = ">" Then b = "%3E"
        If a = "?" Then b = "%3F"
        If a = "[" Then b = "%5B"
        If a = "\" Then b = "%5C"
        If a = "]" Then b = "%5D"
        If a = "^" Then b = "%5E"
        If a = "`" Then b = "%60"
        If a = "{" Then b = "%7B"
        If a = "|" Then b = "%7C"
        If a = "}" Then b = "%7D"
        ' An unmatched character leaves b as Nothing, which VB compares equal to "", so the
        ' character passes through as it is.
        If b = "" Then b = a

        Chg2 = b
    End Function

    Function RegRead(ByVal PropertyName As String) As String
        Dim rgs As yzrRegistryCls = New yzrRegistryCls("Software\Bririno\EasyPubMed", PropertyName)
        ' A missing value or a failed read leaves Value empty, so "0" is returned, but that
        ' default is not written to the registry.
        If rgs.Value = "" Then
            rgs.Value = "0"
        End If
        RegRead = rgs.Value
    End Function
    Sub RegWrite(ByVal PropertyName As String, ByVal Valuetxt As String)
        Dim rgs As yzrRegistryCls = New yzrRegistryCls("Software\Bririno\EasyPubMed", PropertyName)
        rgs.SaveStateInfo(Valuetxt)
    End Sub


End Module
