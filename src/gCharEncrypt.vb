''' <summary>
''' Reversibly encodes a short string by pairing each character with a positional key token, and
''' decodes it back. Both functions act only when given the matching password constant; otherwise
''' they return an empty string. EncryptEx writes, for each character, the hex of its code scaled by
''' its 1-based position to the fifth power, followed by that position's key token. UnEncryptEx
''' splits on the tokens in order and divides the scaling back out. Both log any exception and then
''' return an empty string.
''' </summary>
Friend NotInheritable Class gCharEncrypt

    Friend Const VBTEAMPASSWORD As String = "CALMETIX VB Team Rules"
    Private Shared _keyList As String = "5T|7H|4Q|7Y|3X|2U|3I|7Z|1J|7R|8V|2M|5L|8G|3S|9P|1N|9W|8O|6K"

    Friend Shared Function EncryptEx(ByVal stringToFlip As String, ByVal password As String, Optional ByVal useLowerCase As Boolean = False) As String

        Dim tmp As String = ""
        Dim ret As String = ""
        Dim str As String = ""
        Dim keys() As String = _keyList.Split("|"c)
        Dim encval As String = ""
        Dim pos As Integer = 0

        Try

            If password = VBTEAMPASSWORD Then

                tmp = stringToFlip.Trim()
                If useLowerCase = True Then tmp = tmp.ToLower()

                ' Each position needs its own key token, so input longer than the key list yields
                ' an empty result.
                If Len(tmp) > (UBound(keys) + 1) Then
                    encval = ""
                    Exit Try
                End If

                For pos = 1 To Len(tmp)
                    str = Mid(tmp, pos, 1)
                    ' For example, "AB" gives 65*1^5=65, written as "41" followed by keys(0), then
                    ' 66*2^5=2112, written as "840" followed by keys(1).
                    ret += (Hex$(Asc(str) * (pos ^ 5)) & keys(pos - 1))
                Next

                encval = ret

            End If

        Catch ex As Exception

            gLogs.WriteToLog(ex, True, "")

        Finally

            keys = Nothing

        End Try

        Return encval

    End Function

    Friend Shared Function UnEncryptEx(ByVal stringToUnFlip As String, ByVal password As String) As String
        Dim msginit As String = ""
        Dim msg As String = ""
        Dim hexchar As String = ""
        Dim tmp As String = ""
        Dim keys() As String = _keyList.Split("|"c)
        Dim msglen As Integer = 0
        Dim breakHere As Integer = keys.Length
        Dim getCHAR As String() = Nothing
        Dim encchar As Integer = 0
        Dim pos As Integer = 0

        Try

            If password = VBTEAMPASSWORD Then

                msg = Trim(stringToUnFlip)
                msglen = msg.Length

                ' Decoding stops at the first key token absent from the input, which marks how
                ' many characters were encoded.
                For pos = 0 To keys.GetUpperBound(0)
                    If InStr(stringToUnFlip, keys(pos)) = 0 Then
                        breakHere = pos
                        Exit For
                    End If
                Next

                For pos = 0 To breakHere - 1
                    getCHAR = Split(stringToUnFlip, keys(pos))
                    encchar = CLng("&h" & getCHAR(0))
                    ' Position 0 has factor 1^5, so only later positions need dividing, and pos+1
                    ' matches the encoder's 1-based position.
                    If pos > 0 Then encchar = encchar / (pos + 1) ^ 5
                    tmp += Chr(encchar)
                    ' The remainder after this token holds the next character's hex and the tokens
                    ' that follow.
                    stringToUnFlip = getCHAR(1)
                Next

                msginit = tmp

            End If

        Catch ex As Exception

            gLogs.WriteToLog(ex, True, "")

        Finally

            keys = Nothing
            getCHAR = Nothing

        End Try

        Return msginit

    End Function

End Class
