/*
 * Decides whether a license file marks the product as activated and unexpired. The file text is
 * base64-decoded to a string, and that string is decoded again and decrypted with Rijndael, using
 * the MD5 hex string of a pass as the key. The plaintext is tab-separated, with the activation
 * flag at token 2 and the expiry date at token 3. Decoding and decryption failures are swallowed
 * and give empty strings, which ISACTIVATED treats as not activated.
 */
using System;
using System.IO;
using System.Text;
using System.Security.Cryptography;

namespace SolriDex
{
  public class Validator
  {
    string _activationFile = string.Empty;
    /// <summary>
    /// Used as the pass by ISACTIVATED(string); LicenseCheckNET supplies its own pass to DEC
    /// instead.
    /// </summary>
    string _pass = "LICENSE_PASSPHRASE_PLACEHOLDER";

    #region Public Methods

    // determines whether the registration file is activated
    public bool ISACTIVATED()
    {
      bool blnActivated = false;
      // This runs outside the try, so an exception while building the default folders reaches the
      // caller; failures inside the check return false.
      string sourcePath = GetLicenseFile();
      try
      {
        blnActivated = ISACTIVATED(sourcePath);
      }
      catch (Exception)
      {
      }

      return blnActivated;
    }

    // determines whether the registration file is present in the given path
    public bool ISPRESENT()
    {
      string sourcePath = GetLicenseFile();
      return ISPRESENT(sourcePath);
    }

    #endregion

    #region Private Methods

    bool ISPRESENT(string sourcePath)
    {
      bool blnPresent = false;

      blnPresent = File.Exists(sourcePath);

      return blnPresent;
    }

    internal bool ISACTIVATED(string sourcePath)
    {
      DateTime registrationDate = new DateTime();

      bool Uncrypt = false;
      // A missing file gives false without any read.
      if (!ISPRESENT(sourcePath))
      {
        Uncrypt = false;
      }
      else
      {
        string contents = File.ReadAllText(sourcePath);

        string registrationBuffer = string.Empty;
        try
        {
          registrationBuffer = DEC(Base64Decode(contents), _pass);
        }
        catch (Exception)
        { }

        // An empty buffer, from failed decoding or an empty file, leaves the result false.
        if (!String.IsNullOrEmpty(registrationBuffer))
        {
          string[] tokens = registrationBuffer.Split(Convert.ToChar("\t"));

          string name = tokens[0];
          string email = tokens[1];
          bool activated = Convert.ToBoolean(tokens[2]);
          Boolean.TryParse(tokens[2], out activated);

          DateTime.TryParse(tokens[3], out registrationDate);

          // An unparsed date stays DateTime.MinValue, which is earlier than now, so an unreadable
          // date also gives false whatever the flag says.
          if (registrationDate < DateTime.Now)
          {
            Uncrypt = false;
          }
          else
          {
            Uncrypt = activated;
          }
        }
      }

      return Uncrypt;
    }

    string GetLicenseFile()
    {
      // The path is cached per instance after the first call.
      if (!string.IsNullOrEmpty(_activationFile)) return _activationFile;

      // No separator is added, so "license" is joined directly onto the last segment of the folder
      // path rather than placed inside it.
      _activationFile = new CommonApplicationData("FENSARIA", "References", true).ApplicationFolderPath +
                "license";

      return _activationFile;
    }

    internal string Base64Decode(string base64EncodedData)
    {
      if (string.IsNullOrEmpty(base64EncodedData)) return string.Empty;
      try
      {
        var base64EncodedBytes = Convert.FromBase64String(base64EncodedData);
        return System.Text.Encoding.UTF8.GetString(base64EncodedBytes);
      }
      catch
      { }
      // Input that is not valid base64 comes back unchanged, so "abc" (length 3) is returned as
      // "abc".
      return base64EncodedData;
    }

    private string MD5Hash(string value)
    {
      byte[] bytesToHash = null;
      MD5CryptoServiceProvider md5Provider = null;
      byte[] hashBytes = null;
      string md5String = null;

      try
      {
        bytesToHash = System.Text.Encoding.UTF8.GetBytes(value);

        //Create md5 hasher
        md5Provider = new MD5CryptoServiceProvider();

        //Hash it
        hashBytes = md5Provider.ComputeHash(bytesToHash);

        //Convert them to strings
        md5String = BitConverter.ToString(hashBytes).Replace("-", string.Empty);

        //Return them
        return md5String;
      }

      //Return blanks on an error
      catch
      { }

      return string.Empty;
    }

    //Decrypt a string using a password
    internal string DEC(string cipherString, string pass)
    {
      try
      {
        //Set up the encryption objects
        byte[] cipherBytes = Convert.FromBase64String(cipherString);
        // The 32 hex characters encode to 32 UTF-8 bytes, which CreateDecryptor takes as its first
        // argument, the key.
        byte[] IV = Encoding.UTF8.GetBytes(MD5Hash(pass));
        byte[] saltBytes = new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };
        // The buffer is sized to the ciphertext; bytes that the read does not fill stay zero and
        // are stripped at the end.
        byte[] decryptedBytes = new byte[cipherBytes.Length];
        RijndaelManaged AES = new RijndaelManaged();
        MemoryStream memoryStream = new MemoryStream(cipherBytes);
        ICryptoTransform decryptor = null;

        decryptor = AES.CreateDecryptor(IV, saltBytes);

        //Create our decryptor
        CryptoStream cryptoStream = new CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read);
        //Read our decrypted stream
        cryptoStream.Read(decryptedBytes, 0, decryptedBytes.Length);

        //Close our streams
        memoryStream.Close();
        cryptoStream.Close();

        //Turn it into a string and remove the null padding
        string Plaintext = Encoding.UTF8.GetString(decryptedBytes);
        // Removes every NUL character, including any left from the zeroed tail of the buffer.
        return Plaintext.Replace("\0", string.Empty);
      }
      catch
      { }

      // Any failure, such as bad base64 or a padding error from a wrong key, returns an empty
      // string.
      return string.Empty;
    }
    #endregion
  }
}
