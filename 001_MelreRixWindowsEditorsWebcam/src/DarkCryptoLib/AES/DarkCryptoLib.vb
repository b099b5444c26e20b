' Encrypts and decrypts data with AES. Both the key and the IV are derived from a password and
' salt through Rfc2898DeriveBytes. String overloads encode text as UTF-8, carry ciphertext as
' Base64 and then pass on to the byte overloads. The two-argument overloads supply the module's
' default salt. Decryption needs the same key and salt, since only then does the derivation give
' the same bytes.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace DarkCryptoLib.AES

Module DarkCryptoLib

	''' <summary>
	''' Salt used by the Encrypt and Decrypt overloads that take no salt, so text encrypted through
	''' one of them decrypts through the other.
	''' </summary>
	Private m_DefaultSalt As String = "DarksaltIsGoodForYou"

	Friend Function Encrypt(input As String, key As String) As String
		Return Encrypt(input, key, m_DefaultSalt)
	End Function

	Friend Function Encrypt(input As String, key As String, salt As String) As String
		Return Encrypt(Encoding.UTF8.GetBytes(input), key, salt)
	End Function

	Friend Function Encrypt(utfdata As Byte(), key As String, salt As String) As String
		Dim saltBytes As Byte() = Encoding.UTF8.GetBytes(salt)

		Dim aes As New AesManaged()
		Dim pdb As New Rfc2898DeriveBytes(key, saltBytes)

		' AesManaged's largest legal sizes give a 128-bit block and a 256-bit key. The first 32
		' derived bytes become the key and the next 16 become the IV, and Decrypt draws them in
		' the same order.
		aes.BlockSize = aes.LegalBlockSizes(0).MaxSize
		aes.KeySize = aes.LegalKeySizes(0).MaxSize
		aes.Key = pdb.GetBytes(CInt(aes.KeySize / 8))
		aes.IV = pdb.GetBytes(CInt(aes.BlockSize / 8))

		Dim encryptTor As ICryptoTransform = aes.CreateEncryptor()
		Dim ms As New MemoryStream()

		Dim cs As New CryptoStream(ms, encryptTor, CryptoStreamMode.Write)

		cs.Write(utfdata, 0, utfdata.Length)
		cs.Flush()
		' Closing the CryptoStream writes the final padded block, so the MemoryStream must be read
		' only after this.
		cs.Close()

		Return Convert.ToBase64String(ms.ToArray())
	End Function

	''' <summary>
	''' Works like the byte Encrypt overload but returns raw ciphertext instead of Base64, for use
	''' with the byte Decrypt overload.
	''' </summary>
	Friend Function EncryptToBytes(utfdata As Byte(), key As String, salt As String) As Byte()
		Dim saltBytes As Byte() = Encoding.UTF8.GetBytes(salt)
		' AesManaged - High speed, off the .NET run time system
		Dim aes As New AesManaged()
		' Rfc2898DeriveBytes - uses key-based HMAC algorithm to derive bytes
		Dim pdb As New Rfc2898DeriveBytes(key, saltBytes)

		aes.BlockSize = aes.LegalBlockSizes(0).MaxSize
		aes.KeySize = aes.LegalKeySizes(0).MaxSize
		aes.Key = pdb.GetBytes(CInt(aes.KeySize / 8))
		aes.IV = pdb.GetBytes(CInt(aes.BlockSize / 8))

		Dim encryptTor As ICryptoTransform = aes.CreateEncryptor()
		Dim ms As New MemoryStream()
		Dim cs As New CryptoStream(ms, encryptTor, CryptoStreamMode.Write)

		cs.Write(utfdata, 0, utfdata.Length)
		cs.Flush()
		cs.Close()

		Dim output As Byte() = ms.ToArray()

		ms.Close()
		Return output
	End Function

	Friend Function Decrypt(base64Input As String, key As String) As String
		Return Decrypt(base64Input, key, m_DefaultSalt)
	End Function

	Friend Function Decrypt(base64Input As String, key As String, salt As String) As String
		Dim utfdata As Byte() = Decrypt(Convert.FromBase64String(base64Input), key, salt)
		Return Encoding.UTF8.GetString(utfdata, 0, utfdata.Length)
	End Function

	Friend Function Decrypt(encryptBytes As Byte(), key As String, salt As String) As Byte()
		Dim saltBytes As Byte() = Encoding.UTF8.GetBytes(salt)

		Dim aes As New AesManaged()
		Dim pdb As New Rfc2898DeriveBytes(key, saltBytes)

		aes.BlockSize = aes.LegalBlockSizes(0).MaxSize
		aes.KeySize = aes.LegalKeySizes(0).MaxSize
		aes.Key = pdb.GetBytes(CInt(aes.KeySize / 8))
		aes.IV = pdb.GetBytes(CInt(aes.BlockSize / 8))

		Dim decryptTor As ICryptoTransform = aes.CreateDecryptor()
		Dim ms As New MemoryStream()
		Dim cs As New CryptoStream(ms, decryptTor, CryptoStreamMode.Write)

		cs.Write(encryptBytes, 0, encryptBytes.Length)
		cs.Flush()
		cs.Close()

		Return ms.ToArray()
	End Function

End Module

End Namespace
