Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' This class is used to encrypt or decrypt strings.
''' </summary>
Public Class BRIVOBEXStringEncryption

  Private TripleDes As New TripleDESCryptoServiceProvider

  ''' <summary>
  ''' Initializes a new BRIVOBEXStringEncryption object.<para/>
  ''' See <see cref="http://www.obviex.com/Articles/StringCipher.aspx"/>
  ''' </summary>
  ''' <param name="key">The encryption key to use.</param>
  Public Sub New(Optional ByRef key As String = vbNullString)
    ' Initialize the crypto provider.

    ' Define a secret key for this example.

    If String.IsNullOrEmpty(key) Then
      key = Guid.NewGuid.ToString()
    End If

    TripleDes.Key = Me.TruncateHash(key, TripleDes.KeySize \ 8)
    TripleDes.IV = Me.TruncateHash("", TripleDes.BlockSize \ 8)

  End Sub

  ''' <summary>
  ''' Truncates a key.
  ''' </summary>
  ''' <param name="key">The key to truncate.</param>
  ''' <param name="length">The length of the key.</param>
  Private Function TruncateHash( _
      ByVal key As String, _
      ByVal length As Integer) As Byte()

    Dim sha1 As New SHA1CryptoServiceProvider

    ' Hash the key.
    Dim keyBytes() As Byte = _
        System.Text.Encoding.Unicode.GetBytes(key)
    Dim hash() As Byte = sha1.ComputeHash(keyBytes)

    ' Truncate or pad the hash.
    ReDim Preserve hash(length - 1)
    Return hash
  End Function

  ''' <summary>
  ''' Encrypts a string.
  ''' </summary>
  ''' <param name="plaintext">The text to encrypt.</param>
  ''' <param name="isUrl">Whether the text is intended to be encrypted for use in a url.</param>
  Public Function EncryptString(ByVal plaintext As String, Optional ByVal isUrl As Boolean = False) As String

    If plaintext = "" Then
      Return ""
    Else

      Dim plainbytes() As Byte = _
          System.Text.Encoding.Unicode.GetBytes(plaintext)
      Dim stream As New IO.MemoryStream()

      Dim encStream As New CryptoStream( _
          stream, _
          TripleDes.CreateEncryptor(), _
          CryptoStreamMode.Write)

      encStream.Write(plainbytes, 0, plainbytes.Length)
      encStream.FlushFinalBlock()

      If isUrl = True Then
        Return Convert.ToBase64String(stream.ToArray).Replace("+", "-").Replace("/", "_")
      Else
        Return Convert.ToBase64String(stream.ToArray)
      End If

    End If

  End Function

  ''' <summary>
  ''' Decrypts a string.
  ''' </summary>
  ''' <param name="encryptedtext">The text to decrypt.</param>
  ''' <param name="isUrl">Whether the text is to be decrypted for use in a url.</param>
  Public Function DecryptString( _
      ByVal encryptedtext As String, Optional ByVal isUrl As Boolean = False) As String
    Try
      If encryptedtext = "" Then
        Return ""
      Else
        If BRIVOBEXBaseClass.String_Contains(encryptedtext, "DATABASE", False) Then
          Return ""
        End If

        If isUrl = True Then
          encryptedtext = encryptedtext.Replace("_", "/").Replace("-", "+")
        End If

        Dim encbytes() As Byte = _
            Convert.FromBase64String(encryptedtext)
        Dim stream As New IO.MemoryStream()

        Dim decStream As New CryptoStream( _
            stream, _
            TripleDes.CreateDecryptor(), _
            CryptoStreamMode.Write)

        decStream.Write(encbytes, 0, encbytes.Length)
        decStream.FlushFinalBlock()

        Return System.Text.Encoding.Unicode.GetString(stream.ToArray)
      End If
    Catch ex As Exception
      Return ""
    End Try
  End Function

  ''' Replaces the first occurrence of a string.
  ''' <summary>
  ''' Replaces the first occurrence of a string.
  ''' </summary>
  ''' <param name="text">The text to change.</param>
  ''' <param name="search">The text to replace.</param>
  ''' <param name="replace">The text to replace with.</param>
  Private Shared Function ReplaceFirst(text As String, search As String, replace As String) As String
    Dim pos As Integer = text.IndexOf(search)
    If pos < 0 Then
      Return text
    End If
    Return text.Substring(0, pos) & replace & text.Substring(pos + search.Length)
  End Function

  Public Shared Function ExtractKey(ByRef data As String, KeyLength As Integer) As String
    Dim Key As String = data.Substring(data.IndexOf(".Hx2&") + 5, KeyLength)
    data = data.Replace(".Hx2&" & Key, "+")

    Return Key
  End Function

End Class
