' Normalizes text one character at a time into a restricted alphabet, and checks typed keyword
' characters against the same set of symbols. getAscii and getAsciiOri share one loop. The input
' goes through SerialColor.LowerCaseText and is read one character at a time with
' DataSearch.MidText. Each character is then appended unchanged, replaced by the text a
' DataSearchMc lookup returns, or replaced by a fixed fallback. getAscii substitutes accented
' letters through lookups, getAsciiOri keeps them, and getAsciiChar folds a single character to
' its base letter. The class has no fields, so its methods share no state and can be called in any
' order.
Imports System.Data.SQLite

Public Class McTool
    ''' <summary>
    ''' Returns Nothing, not an empty string, when DataDocImg.IsNullOrEmpty reports true for
    ''' bufascii, so callers must test for Nothing. Otherwise each loop pass appends exactly one
    ''' piece for its input character. The result's length therefore depends on what each lookup
    ''' returns, not only on the input length.
    ''' </summary>
    Public Function getAscii(ByVal bufascii As String) As String
        If DataDocImg.IsNullOrEmpty(bufascii, 513, 517) Then
            Return Nothing
        End If
        Dim newString As New System.Text.StringBuilder
        Dim chaine As String = SerialColor.LowerCaseText(bufascii, 1007, 1005)
        Dim idxChaine As Integer
        Dim c As Char
        ' Holds the previous input character, not the text appended for it. It starts as a space,
        ' which differs from the character the underscore case compares against, so a leading
        ' underscore always takes the plain branch.
        Dim dernier_c As Char = " "c
        ' Positions run from 1 up to the length ErrLog.TextLength reports, matching the 1-based
        ' start passed to DataSearch.MidText. A length of zero skips the loop and yields an empty
        ' string.
        For idxChaine = 1 To ErrLog.TextLength(chaine, 203, 165)

            c = Proxies.CharHelpers.ToChar(DataSearch.MidText(chaine, idxChaine, 1, 1018, 1014), 729, 668)

            ' The letter range covers lowercase a to z only, so an uppercase letter lands in Case
            ' Else unless SerialColor.LowerCaseText has lowered it.
            Select Case c
                Case "a"c To "z"c
                    newString.Append(c)
                Case "0"c To "9"c
                    newString.Append(c)
                ' Accented Latin-1 letters are replaced through DataSearchMc lookups, and letters
                ' with the same base share one call. For example, codes 224 to 229 (à, á, â, ã, ä,
                ' å) all append one result, and 232 to 235 (è, é, ê, ë) append another. Codes 245
                ' (õ) and 248 (ø) have no case here and go to Case Else.
                Case ChrW(224)
                    newString.Append(DataSearchMc.Ⴅ(1518920150))
                Case ChrW(226)
                    newString.Append(DataSearchMc.Ⴅ(1518920150))
                Case ChrW(228)
                    newString.Append(DataSearchMc.Ⴅ(1518920150))
                Case ChrW(227)
                    newString.Append(DataSearchMc.Ⴅ(1518920150))
                Case ChrW(225)
                    newString.Append(DataSearchMc.Ⴅ(1518920150))
                Case ChrW(229)
                    newString.Append(DataSearchMc.Ⴅ(1518920150))
                Case ChrW(230)
                    newString.Append(DataSearchMc.Ⴈ(907187730))
                Case ChrW(231)
                    newString.Append(DataSearchMc.Ⴗ(154108349))
                Case ChrW(233)
                    newString.Append(DataSearchMc.Ⴗ(154108346))
                Case ChrW(232)
                    newString.Append(DataSearchMc.Ⴗ(154108346))
                Case ChrW(234)
                    newString.Append(DataSearchMc.Ⴗ(154108346))
                Case ChrW(235)
                    newString.Append(DataSearchMc.Ⴗ(154108346))
                Case ChrW(238)
                    newString.Append(DataSearchMc.Ⴗ(154108347))
                Case ChrW(239)
                    newString.Append(DataSearchMc.Ⴗ(154108347))
                Case ChrW(236)
                    newString.Append(DataSearchMc.Ⴗ(154108347))
                Case ChrW(237)
                    newString.Append(DataSearchMc.Ⴗ(154108347))
                Case ChrW(241)
                    newString.Append(DataSearchMc.Ⴅ(1518920151))
                Case ChrW(244)
                    newString.Append(DataSearchMc.Ⴈ(907187731))
                Case ChrW(246)
                    newString.Append(DataSearchMc.Ⴈ(907187731))
                Case ChrW(240)
                    newString.Append(DataSearchMc.Ⴈ(907187731))
                Case ChrW(242)
                    newString.Append(DataSearchMc.Ⴈ(907187731))
                Case ChrW(243)
                    newString.Append(DataSearchMc.Ⴈ(907187731))
                ' ChrW(339) is œ, outside Latin-1, and gets a lookup of its own.
                Case ChrW(339)
                    newString.Append(DataSearchMc.Ⴗ(154108344))
                Case ChrW(249)
                    newString.Append(DataSearchMc.Ⴗ(154108345))
                Case ChrW(250)
                    newString.Append(DataSearchMc.Ⴗ(154108345))
                Case ChrW(251)
                    newString.Append(DataSearchMc.Ⴗ(154108345))
                Case ChrW(252)
                    newString.Append(DataSearchMc.Ⴗ(154108345))
                Case ChrW(253)
                    newString.Append(DataSearchMc.Ⴅ(1518920144))
                Case ChrW(255)
                    newString.Append(DataSearchMc.Ⴅ(1518920144))
                ' These symbols are copied unchanged. validationMotCle allows the same symbols
                ' plus underscore, so a keyword typed with them keeps them after normalization.
                Case "&"c
                    newString.Append(c)
                Case "#"c
                    newString.Append(c)
                Case "\"c
                    newString.Append(c)
                Case "+"c
                    newString.Append(c)
                Case "@"c
                    newString.Append(c)
                Case "£"c
                    newString.Append(c)
                Case "$"c
                    newString.Append(c)
                Case "€"c
                    newString.Append(c)
                Case "%"c
                    newString.Append(c)
                Case "µ"c
                    newString.Append(c)
                Case "§"c
                    newString.Append(c)
                Case "*"c
                    newString.Append(c)
                ' An underscore is never copied. It becomes the character built from the hex text
                ' &Hc2a0, unless the previous input character already was that character, in which
                ' case a DataSearchMc.Ⴗ lookup result is appended. Example: "a_b" appends "a",
                ' then the built character (the previous input was "a"), then "b".
                Case "_"c
                    If dernier_c = ChrW(CInt(Int("&Hc2a0"))) Then
                        newString.Append(DataSearchMc.Ⴗ(154107916))
                    Else
                        newString.Append(ChrW(CInt(Int("&Hc2a0"))))
                    End If
                ' Every other character is replaced by one fixed lookup result rather than
                ' dropped, so it still adds a piece at that position. That includes spaces,
                ' unlisted punctuation and any uppercase letter left by LowerCaseText.
                Case Else
                    newString.Append(DataSearchMc.Ⴅ(1518919977))
            End Select
            ' Set after the Select, so the next underscore test sees this input character, never
            ' the text appended for it.
            dernier_c = c
        Next idxChaine
        getAscii = newString.ToString
        Exit Function
    End Function

    ''' <summary>
    ''' Accepts the same characters as getAscii. Accented letters, œ and the listed symbols are
    ''' appended unchanged instead of replaced. No null or empty test runs before lowering, so this
    ''' method returns a string where getAscii would return Nothing. Unlisted characters get the
    ''' DataSearchMc.Ⴗ(154107916) result, the same call getAscii uses in its underscore branch.
    ''' </summary>
    Public Function getAsciiOri(ByVal bufascii As String) As String
        Dim String2 As System.Text.StringBuilder
        Dim chaine As String
        Dim idxChaine As Integer
        Dim c As Char

        Dim dernier_c As Char
        String2 = New System.Text.StringBuilder()
        chaine = SerialColor.LowerCaseText(bufascii, 551, 549)
        dernier_c = " "c
        For idxChaine = 1 To ErrLog.TextLength(chaine, 723, 701)
            c = Proxies.CharHelpers.ToChar(DataSearch.MidText(chaine, idxChaine, 1, 1006, 994), 829, 888)

            Select Case c

                Case "a"c To "z"c

                    String2.Append(c)

                Case "0"c To "9"c

                    String2.Append(c)

                ' Accented letters are kept as read; only the set of accepted characters matches
                ' getAscii, not the output.
                Case ChrW(224)
                    String2.Append(c)
                Case ChrW(226)

                    String2.Append(c)
                Case ChrW(228)

                    String2.Append(c)
                Case ChrW(227)

                    String2.Append(c)
                Case ChrW(225)
                    String2.Append(c)
                Case ChrW(229)
                    String2.Append(c)
                Case ChrW(230)
                    String2.Append(c)
                Case ChrW(231)
                    String2.Append(c)
                Case ChrW(233)
                    String2.Append(c)
                Case ChrW(232)

                    String2.Append(c)
                Case ChrW(234)

                    String2.Append(c)
                Case ChrW(235)
                    String2.Append(c)

                Case ChrW(238)
                    String2.Append(c)
                Case ChrW(239)

                    String2.Append(c)
                Case ChrW(236)

                    String2.Append(c)
                Case ChrW(237)
                    String2.Append(c)
                Case ChrW(241)


                    String2.Append(c)
                Case ChrW(244)
                    String2.Append(c)
                Case ChrW(246)
                    String2.Append(c)
                Case ChrW(240)
                    String2.Append(c)
                Case ChrW(242)
                    String2.Append(c)
                Case ChrW(243)
                    String2.Append(c)
                Case ChrW(339)
                    String2.Append(c)
                Case ChrW(249)

                    String2.Append(c)
                Case ChrW(250)

                    String2.Append(c)
                Case ChrW(251)

                    String2.Append(c)
                Case ChrW(252)
                    String2.Append(c)
                Case ChrW(253)

                    String2.Append(c)
                Case ChrW(255)
                    String2.Append(c)

                ' These codes are the symbols getAscii names as literals: 38 &, 35 #, 92 \, 43 +,
                ' 64 @, 163 £, 36 $, 8364 €, 37 %, 181 µ, 167 § and 42 *.
                Case ChrW(38)
                    String2.Append(c)
                Case ChrW(35)
                    String2.Append(c)
                Case ChrW(92)
                    String2.Append(c)
                Case ChrW(43)

                    String2.Append(c)
                Case ChrW(64)

                    String2.Append(c)
                Case ChrW(163)

                    String2.Append(c)
                Case ChrW(36)
                    String2.Append(c)
                Case ChrW(8364)
                    String2.Append(c)
                Case ChrW(37)
                    String2.Append(c)
                Case ChrW(181)
                    String2.Append(c)
                Case ChrW(167)
                    String2.Append(c)
                Case ChrW(42)
                    String2.Append(c)

                ' ChrW(95) is the underscore and follows the same rule as getAscii. Here the
                ' comparison goes through dernier_c.ToString, and the repeated case appends a
                ' DataSearchMc.Ⴈ lookup instead of Ⴗ.
                Case ChrW(95)
                    If dernier_c.ToString = ChrW(CInt(Int("&Hc2a0"))) Then
                        String2.Append(DataSearchMc.Ⴈ(907187995))
                    Else
                        String2.Append(ChrW(CInt(Int("&Hc2a0"))))
                    End If

                ' The fallback piece keeps one output piece per input position, as in getAscii.
                Case Else
                    String2.Append(DataSearchMc.Ⴗ(154107916))
            End Select
            dernier_c = c
        Next idxChaine
        getAsciiOri = String2.ToString
        Exit Function
    End Function
    ''' <summary>
    ''' Folds only the first character of charInString, after SerialColor.LowerCaseText, to a plain
    ''' letter and ignores the rest of the string. Examples: "ça" gives 'c', "ñ" gives 'n' and "b"
    ''' gives 'b'. It returns a Char rather than text, so a folded letter never grows into several
    ''' characters.
    ''' </summary>
    Public Function getAsciiChar(charInString As String) As Char
        Dim newString As String = SerialColor.LowerCaseText(charInString, 491, 489)
        Dim c As Char = Proxies.CharHelpers.ToChar(DataSearch.MidText(newString, 1, 1, 414, 402), 15, 74)
        Dim retour As Char
        ' Codes 224 to 255 are the lowercase Latin-1 letters. Ligatures and rarer forms also fold:
        ' æ (230) gives 'a' and ð (240) gives 'o'. Codes 245, 247, 248 and 254 return the
        ' character itself.
        Select Case c
            Case ChrW(224)
                retour = "a"c
            Case ChrW(225)
                retour = "a"c
            Case ChrW(226)
                retour = "a"c
            Case ChrW(227)
                retour = "a"c
            Case ChrW(228)
                retour = "a"c
            Case ChrW(229)
                retour = "a"c
            Case ChrW(230)
                retour = "a"c
            Case ChrW(231)
                retour = "c"c
            Case ChrW(232)
                retour = "e"c
            Case ChrW(233)
                retour = "e"c
            Case ChrW(234)
                retour = "e"c
            Case ChrW(235)
                retour = "e"c
            Case ChrW(236)
                retour = "i"c
            Case ChrW(237)
                retour = "i"c
            Case ChrW(238)
                retour = "i"c
            Case ChrW(239)
                retour = "i"c
            Case ChrW(240)
                retour = "o"c
            Case ChrW(241)
                retour = "n"c
            Case ChrW(242)
                retour = "o"c
            Case ChrW(243)
                retour = "o"c
            Case ChrW(244)
                retour = "o"c
            Case ChrW(245)
                retour = c
            Case ChrW(246)
                retour = "o"c
            Case ChrW(247)
                retour = c
            Case ChrW(248)
                retour = c
            Case ChrW(249)
                retour = "u"c
            Case ChrW(250)
                retour = "u"c
            Case ChrW(251)
                retour = "u"c
            Case ChrW(252)
                retour = "u"c
            Case ChrW(253)
                retour = "y"c
            Case ChrW(254)
                retour = c
            Case ChrW(255)
                retour = "y"c
            ' Codes 256 to 338 each return c, exactly as Case Else would. Among them only 339 (œ),
            ' below, maps to a letter.
            Case ChrW(256)
                retour = c
            Case ChrW(257)
                retour = c
            Case ChrW(258)
                retour = c
            Case ChrW(259)
                retour = c
            Case ChrW(260)
                retour = c
            Case ChrW(261)
                retour = c
            Case ChrW(262)
                retour = c
            Case ChrW(263)
                retour = c
            Case ChrW(264)
                retour = c
            Case ChrW(265)
                retour = c
            Case ChrW(266)
                retour = c
            Case ChrW(267)
                retour = c
            Case ChrW(268)
                retour = c
            Case ChrW(269)
                retour = c
            Case ChrW(270)
                retour = c
            Case ChrW(271)
                retour = c
            Case ChrW(272)
                retour = c
            Case ChrW(273)
                retour = c
            Case ChrW(274)
                retour = c
            Case ChrW(275)
                retour = c
            Case ChrW(276)
                retour = c
            Case ChrW(277)
                retour = c
            Case ChrW(278)
                retour = c
            Case ChrW(279)
                retour = c
            Case ChrW(280)
                retour = c
            Case ChrW(281)
                retour = c
            Case ChrW(282)
                retour = c
            Case ChrW(283)
                retour = c
            Case ChrW(284)
                retour = c
            Case ChrW(285)
                retour = c
            Case ChrW(286)
                retour = c
            Case ChrW(287)
                retour = c
            Case ChrW(288)
                retour = c
            Case ChrW(289)
                retour = c
            Case ChrW(290)
                retour = c
            Case ChrW(291)
                retour = c
            Case ChrW(292)
                retour = c
            Case ChrW(293)
                retour = c
            Case ChrW(294)
                retour = c
            Case ChrW(295)
                retour = c
            Case ChrW(296)
                retour = c
            Case ChrW(297)
                retour = c
            Case ChrW(298)
                retour = c
            Case ChrW(299)
                retour = c
            Case ChrW(300)
                retour = c
            Case ChrW(301)
                retour = c
            Case ChrW(302)
                retour = c
            Case ChrW(303)
                retour = c
            Case ChrW(304)
                retour = c
            Case ChrW(305)
                retour = c
            Case ChrW(306)
                retour = c
            Case ChrW(307)
                retour = c
            Case ChrW(308)
                retour = c
            Case ChrW(309)
                retour = c
            Case ChrW(310)
                retour = c
            Case ChrW(311)
                retour = c
            Case ChrW(312)
                retour = c
            Case ChrW(313)
                retour = c
            Case ChrW(314)
                retour = c
            Case ChrW(315)
                retour = c
            Case ChrW(316)
                retour = c
            Case ChrW(317)
                retour = c
            Case ChrW(318)
                retour = c
            Case ChrW(319)
                retour = c
            Case ChrW(320)
                retour = c
            Case ChrW(321)
                retour = c
            Case ChrW(322)
                retour = c
            Case ChrW(323)
                retour = c
            Case ChrW(324)
                retour = c
            Case ChrW(325)
                retour = c
            Case ChrW(326)
                retour = c
            Case ChrW(327)
                retour = c
            Case ChrW(328)
                retour = c
            Case ChrW(329)
                retour = c
            Case ChrW(330)
                retour = c
            Case ChrW(331)
                retour = c
            Case ChrW(332)
                retour = c
            Case ChrW(333)
                retour = c
            Case ChrW(334)
                retour = c
            Case ChrW(335)
                retour = c
            Case ChrW(336)
                retour = c
            Case ChrW(337)
                retour = c
            Case ChrW(338)
                retour = c
            ' œ folds to 'o', while getAscii gives it a lookup of its own.
            Case ChrW(339)
                retour = "o"c
            ' Any other character, such as a plain ASCII letter, a digit or an uppercase letter
            ' LowerCaseText leaves, is returned as read.
            Case Else
                retour = c
        End Select

        getAsciiChar = retour
    End Function

    ''' <summary>
    ''' True refuses a typed keyword character: only letters, digits, control keys such as
    ''' Backspace, and the symbols getAscii keeps may go into a keyword.
    ''' </summary>
    Public Function validationMotCle(ByVal keyText As String) As Boolean
        ' Scans left to right and returns at the first refused character; an empty keyText returns
        ' False.
        For Each c As Char In keyText
            ' Char.IsLetterOrDigit accepts any Unicode letter or digit. So é passes here although
            ' getAscii replaces it, and õ passes although getAscii sends it to its fallback.
            ' Example: "a-b" returns True at "-", while "a_b" returns False.
            If Not (Char.IsLetterOrDigit(c) OrElse Char.IsControl(c) OrElse "&#\+@£$€%µ§*_".IndexOf(c) >= 0) Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
