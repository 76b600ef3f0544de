Imports System.Security.Cryptography
Imports System.Text

Public Class clsCriptDes3

    '-----------------------------------------------------------------------------------------------
    '文字列の暗号化・復号化(TripleDES)
    '   鍵文字列から暗号鍵と初期化ベクトルを作り、暗号文は1行のBase64文字列とする
    '   Call   ：str - 対象文字列, encrypt - True:暗号化 False:復号化, key - 鍵文字列
    '   Return ：変換後の文字列(暗号化していない文字列の復号化は例外)
    '-----------------------------------------------------------------------------------------------
    Public Shared Function CryptDesStrs(ByVal str As String, ByVal encrypt As Boolean, ByVal key As String) As String
        ' SHA-256 always yields 32 bytes. The first 24 become the TripleDES key and the last 8 the
        ' IV, matching its 8-byte block, so the same key string always rebuilds both.
        Dim hash As Byte()
        Using sha As SHA256 = SHA256.Create()
            hash = sha.ComputeHash(Encoding.UTF8.GetBytes(key))
        End Using
        Using des As TripleDES = TripleDES.Create()
            des.Key = hash.Take(24).ToArray()
            des.IV = hash.Skip(24).ToArray()
            If encrypt Then
                Dim data As Byte() = Encoding.UTF8.GetBytes(str)
                Using enc As ICryptoTransform = des.CreateEncryptor()
                    ' With the default padding, a 5-byte input fills one 8-byte block, which
                    ' becomes 12 Base64 characters.
                    Return Convert.ToBase64String(enc.TransformFinalBlock(data, 0, data.Length))
                End Using
            Else
                ' Input that is not Base64 throws here. A wrong key or altered text can also make
                ' TransformFinalBlock throw.
                Dim data As Byte() = Convert.FromBase64String(str)
                Using dec As ICryptoTransform = des.CreateDecryptor()
                    Return Encoding.UTF8.GetString(dec.TransformFinalBlock(data, 0, data.Length))
                End Using
            End If
        End Using
    End Function

End Class
