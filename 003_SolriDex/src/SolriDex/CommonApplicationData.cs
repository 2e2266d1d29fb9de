/*
 * Builds a company folder and an application folder under the machine-wide common application data
 * folder, and creates any that are missing when the object is constructed. On Windows the built-in
 * Users group gets Modify rights on a newly created company folder. A newly created application
 * folder gets an inherit-only rule, and only when allUsers is true. The path properties are
 * recomputed from the fields on every read.
 */
using System;
using System.Security.AccessControl;
using System.Security.Principal;
using System.IO;
using System.Security.Cryptography;

namespace SolriDex
{
  public class CommonApplicationData
  {
    string applicationFolder;
    string companyFolder;
    string commonApplicationDataFolders = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);

    public CommonApplicationData(string companyFolder, string applicationFolder)
    {
      this.companyFolder = companyFolder;
      this.applicationFolder = applicationFolder;
      // Same as passing allUsers false, so the application folder gets no extra rule.
      EnsureFoldersExist(false);
    }

    public CommonApplicationData(string companyFolder, string applicationFolder, bool allUsers)
    {
      this.companyFolder = companyFolder;
      this.applicationFolder = applicationFolder;
      EnsureFoldersExist(allUsers);
    }

    public string ApplicationFolderPath
    {
      get { return Path.Combine(CompanyFolderPath, applicationFolder); }
      // The setter discards its value; the path is always derived from the fields.
      set { }
    }

    public string CompanyFolderPath
    {
      get { return Path.Combine(commonApplicationDataFolders, companyFolder); }
      set { }
    }

    void EnsureFoldersExist(bool allUsers)
    {
      DirectoryInfo di;
      var rights = FileSystemRights.Modify;
      var sid = new SecurityIdentifier(WellKnownSidType.BuiltinUsersSid, null);
      var inheritanceFlags = InheritanceFlags.ContainerInherit | InheritanceFlags.ObjectInherit;
      // access rules are Windows' own: elsewhere (Mono) the folders are only created
      var windows = Environment.OSVersion.Platform == PlatformID.Win32NT;

      // Rules are added only when a folder is newly created; existing folders keep their access
      // lists unchanged.
      if (!Directory.Exists(CompanyFolderPath))
      {
        di = Directory.CreateDirectory(CompanyFolderPath);
        if (windows)
        {
          var security = di.GetAccessControl();

          var rule = new FileSystemAccessRule(sid, rights, AccessControlType.Allow);
          bool modified;
          // Add merges the rule into the existing entries; modified reports whether anything
          // changed and is not read.
          security.ModifyAccessRule(AccessControlModification.Add, rule, out modified);

          di.SetAccessControl(security);
        }
      }

      if (!Directory.Exists(ApplicationFolderPath))
      {
        di = Directory.CreateDirectory(ApplicationFolderPath);

        if (allUsers && windows)
        {
          var security = di.GetAccessControl();
          // With InheritOnly the rule applies to files and subfolders created inside the folder,
          // not to the folder itself.
          var rule = new FileSystemAccessRule(sid, rights, inheritanceFlags, PropagationFlags.InheritOnly, AccessControlType.Allow);
          bool modified;
          security.ModifyAccessRule(AccessControlModification.Add, rule, out modified);
          di.SetAccessControl(security);
        }
      }
    }

    public override string ToString()
    {
      return ApplicationFolderPath;
    }
  }
}
