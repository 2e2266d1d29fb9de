/*
 * Checks that CommonApplicationData creates its folders and that Validator sees a registration
 * file yet finds no activation when the file holds junk.
 */
using System.IO;
using SolriDex;
using Xunit;

public class SolriDexTests
{
  [Fact]
  public void CommonApplicationDataCreatesBothFolders()
  {
    CommonApplicationData data = new CommonApplicationData("SolriDexTests", "Data", true);
    try
    {
      Assert.Equal(Path.Combine(data.CompanyFolderPath, "Data"), data.ToString());
      Assert.True(Directory.Exists(data.ApplicationFolderPath));
    }
    finally
    {
      // Removing the company folder recursively also removes the application folder inside it.
      Directory.Delete(data.CompanyFolderPath, true);
    }
  }

  [Fact]
  public void ValidatorFindsNoActivationWithoutAValidRegistrationFile()
  {
    // Assumes no registration file is in place when the test starts.
    Assert.False(new Validator().ISPRESENT());
    Assert.False(new Validator().ISACTIVATED());

    string registrationFile = new CommonApplicationData("FENSARIA", "References", true).ApplicationFolderPath + "license";
    File.WriteAllText(registrationFile, "not a registration");
    try
    {
      Assert.True(new Validator().ISPRESENT());
      Assert.False(new Validator().ISACTIVATED());
    }
    finally
    {
      File.Delete(registrationFile);
    }
  }
}
