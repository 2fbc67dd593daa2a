/*
 * Validates a license key against the product rules that a subclass supplies. On an interactive
 * machine with a helper install directory recorded in the registry, it also launches external
 * helper programs for trial reminders, expired trials, older-version use, order requests and
 * activation. CheckLicense is the entry point: it falls back to LoadLicenseKey, which searches the
 * registry for rules marked LookupRegistry. ParseLicenseKey then runs ProcessLicenseKey and copies
 * the decoded fields into instance state that the getters expose. Every helper launch goes through
 * CanShowLicenseDialog and LaunchProcess, which share a per-instance latch that blocks later
 * launches once one fails. Per-user registry values record the reminder stage and the day a
 * reminder was last shown.
 */
#define CODE_ANALYSIS

using System;
using System.Collections.Generic;
using System.Text;
using System.ComponentModel;
using System.IO;
using System.Diagnostics;
using Microsoft.Win32;
using System.Reflection;
using System.Diagnostics.CodeAnalysis;
using LicenseExceptions;
using LicenseKeys;
using ThrowHelpers;

namespace Licensing
{
  /// <summary>
  /// Subclasses supply the rule table and the licensed type. Each instance holds the result of its
  /// last parse and its own dialog latch, while the cached install directory is static and shared
  /// by all instances.
  /// </summary>
  internal abstract class LicenseValidatorBase
  {
    // Registry paths
    const string RegistryKeyBase = "Software\\Xceed Software";
    const string RegistryKeyApp = "Software\\Xceed Software\\LicenseAnalyzer";

    // Registry entries
    const string RegistryInstallDirectory = "InstallDirectory";
    const string RegistryTrialLastDisplay = "TrialLastDisplay";
    const string RegistryTrialVerification = "TrialVerification";
    const string RegistryOlderVersionState = "OlderVersionState";

    // Registry licenses
    internal const string LicensesRegistryPath = @"Licenses\4507C5F2-9077-40DE-A621-64EC59BF6829\";

    /// <summary>
    /// Set by ParseLicenseKey to the key it processed; it starts empty before any parse.
    /// </summary>
    private string m_licenseKey;
    private bool m_partialValidation;
    private LicenseModels.LicenseType m_licenseType;
    private byte m_conPackMajorVersion;
    private byte m_conPackMinorVersion;
    private byte m_conPackBuild;
    private bool m_isTrial;

    private static string ms_installDirectory;  // cached so the registry is only read once

    /// <summary>
    /// Once true, CanShowLicenseDialog refuses every later launch on this instance. It is set when
    /// the install directory cannot be read or LaunchProcess fails, and nothing here clears it.
    /// </summary>
    private bool m_checkLicenseCalled;
    /// <summary>
    /// Whole days from today to the key's date, filled only for trial keys. A key date 10 days
    /// ahead gives 10; a date 3 days past gives -3.
    /// </summary>
    private int m_trialDaysCounter;
    /// <summary>
    /// When true, CheckLicense applies an extra test to non-trial keys. LoadLicenseKey sets it
    /// whenever it runs, and SetRegistryLookup sets it directly.
    /// </summary>
    private bool m_conditionalValidation;
    /// <summary>
    /// Check kinds already launched. Only OrderRequest is recorded here, so an order request is
    /// offered at most once per instance.
    /// </summary>
    private List<Verification.CheckKind> m_shownCheckKinds;

    /// <summary>
    /// Rules are consulted in order. FindRule indexes element 0, so the table must hold at least
    /// one rule, while ProcessLicenseKey tolerates a null table.
    /// </summary>
    protected abstract LicenseRule[] GetRules();

    /// <summary>
    /// This type is named in the exception messages of the default On* hooks.
    /// </summary>
    protected abstract Type GetLicensedType();

    public LicenseValidatorBase()
      : base()
    {
      m_licenseKey = string.Empty;
      m_shownCheckKinds = new List<Verification.CheckKind>();
    }

    /// <summary>
    /// Same as ParseLicenseKey with showDialog true, so a bad key reaches the failure hooks.
    /// </summary>
    public void LoadLicense(ref string licenseKey)
    {
      this.ParseLicenseKey(ref licenseKey, true);
    }

    /// <summary>
    /// Validates licenseKey with a fresh ProductKey, then copies the decoded fields into the
    /// instance. showDialog becomes the throwException argument, so with false an invalid key
    /// raises nothing and the fields reflect whatever the processor decoded. showError is always
    /// passed as true.
    /// </summary>
    public void ParseLicenseKey(ref string licenseKey, bool showDialog)
    {
      ProductKey keyProcessor = new ProductKey();
      this.ProcessLicenseKey(ref keyProcessor, ref licenseKey, true, showDialog);

      m_licenseKey = licenseKey;
      m_conPackBuild = keyProcessor.GetSequence();
      m_partialValidation = keyProcessor.IsSequenceUnset();
      // Origin codes 0 through 9 mark a trial key; ProcessLicenseKey tests the same range.
      m_isTrial = (int)keyProcessor.GetOriginCode() >= 0 && (int)keyProcessor.GetOriginCode() <= 9;
      if(m_isTrial)
      {
        // The day difference is taken from ticks, and TimeSpan.Days truncates toward zero; a key
        // date 10 days after today yields 10.
        m_trialDaysCounter = (new TimeSpan(keyProcessor.Date.Ticks - DateTime.Today.Ticks)).Days;
      }
      m_licenseType = keyProcessor.GetProductCode();
      m_conPackMajorVersion = keyProcessor.GetVersionMajor();
      m_conPackMinorVersion = keyProcessor.GetVersionMinor();
    }

    [SuppressMessage("Microsoft.Usage", "CA1801:ReviewUnusedParameters", MessageId = "licenserType")]
    public void ValidateLicense(string licenseKey, Type licenserType)
    {
      this.CheckLicense(licenseKey, licenserType, true);
    }

    /// <summary>
    /// With no key given, one is looked up in the registry. If that also yields nothing, the method
    /// returns silently when showDialog is false, or calls OnLicenseInvalid; if an override
    /// returns, parsing continues with the empty key.
    /// </summary>
    public void CheckLicense(string licenseKey, Type licenserType, bool showDialog)
    {
      if(string.IsNullOrEmpty(licenseKey))
      {
        licenseKey = this.LoadLicenseKey();
        if(string.IsNullOrEmpty(licenseKey))
        {
          if(!showDialog)
          {
            return;
          }
          this.OnLicenseInvalid();
        }
      }

      this.ParseLicenseKey(ref licenseKey, showDialog);

      // The extra test applies only to a non-empty, non-trial key while m_conditionalValidation is
      // set, which LoadLicenseKey always does. The key is then accepted only when the entry
      // assembly's first AssemblyConfigurationAttribute equals a table string; a missing attribute
      // falls through to OnLicenseInvalid.
      if((!string.IsNullOrEmpty(m_licenseKey)) && (!this.m_isTrial) && this.m_conditionalValidation)
      {
        // GetEntryAssembly returns null when called from unmanaged hosts, and that case also falls
        // through to OnLicenseInvalid.
        System.Reflection.Assembly entryAssembly = Assembly.GetEntryAssembly();
        if(entryAssembly != null)
        {
          object[] configurations = entryAssembly.GetCustomAttributes(typeof(AssemblyConfigurationAttribute), false);
          if((configurations != null) && (configurations.Length > 0))
          {
            AssemblyConfigurationAttribute assemblyConfiguration = (AssemblyConfigurationAttribute)configurations[0];
            if(assemblyConfiguration.Configuration == Resources2.StringTable.GetString(1034))
            {
              return;
            }
          }
        }
        this.OnLicenseInvalid();
      }
    }

    /// <summary>
    /// Reports m_conditionalValidation, which LoadLicenseKey switches on.
    /// </summary>
    public bool IsRegistryLookup()
    {
      return m_conditionalValidation;
    }

    public void SetRegistryLookup( bool value )
    {
      m_conditionalValidation = value;
    }

    /// <summary>
    /// Meaningful only after a trial key was parsed; otherwise it keeps its previous value, which
    /// is zero on a new instance.
    /// </summary>
    public int GetTrialDaysLeft()
    {
      return this.m_trialDaysCounter;
    }

    public string LicenseKey
    {
      get
      {
        return m_licenseKey;
      }
    }

    public bool IsTrial()
    {
      return m_isTrial;
    }

    public LicenseModels.LicenseType GetLicenseType()
    {
      return this.m_licenseType;
    }

    public byte GetVersionMajor()
    {
      return this.m_conPackMajorVersion;
    }

    public byte GetVersionMinor()
    {
      return this.m_conPackMinorVersion;
    }

    /// <summary>
    /// Returns the sequence value that ParseLicenseKey copied from the key processor.
    /// </summary>
    public byte GetStatusCode()
    {
      return this.m_conPackBuild;
    }

    /// <summary>
    /// True when the key processor reported its sequence as unset.
    /// </summary>
    public bool IsEvaluation()
    {
      return this.m_partialValidation;
    }

    /// <summary>
    /// The default failure hooks pass the licensed type and a message built from table strings to
    /// ThrowHelper. Overrides can replace this reaction, and callers such as CheckLicense continue
    /// if an override returns.
    /// </summary>
    protected virtual void OnLicenseInvalid()
    {
      ThrowHelper.ThrowLicenseException(GetLicensedType(), null, GetLicensedType().FullName + Resources2.StringTable.GetString(1086));
    }

    protected virtual void OnLicenseRestricted()
    {
      ThrowHelper.ThrowLicenseException(GetLicensedType(), null, Resources2.StringTable.GetString(1570) + GetLicensedType().FullName + Resources2.StringTable.GetString(1700));
    }

    protected virtual void OnLicenseNotFound()
    {
      ThrowHelper.ThrowLicenseException(GetLicensedType(), null, Resources2.StringTable.GetString(2120));
    }

    protected virtual void OnVersionMismatch()
    {
      ThrowHelper.ThrowLicenseException(GetLicensedType(), null, Resources2.StringTable.GetString(2594));
    }

    protected virtual void OnTrialEnded()
    {
      ThrowHelper.ThrowLicenseException(GetLicensedType(), null, Resources2.StringTable.GetString(2956));
    }

    /// <summary>
    /// Primary always maps to the first rule. Any other type takes the first rule with that
    /// LicenseType, falling back to the first rule when none matches: with rules [A, B], type B
    /// returns B and type C returns A.
    /// </summary>
    protected virtual LicenseRule FindRule( LicenseModels.LicenseType licenseType )
    {
      if(licenseType == LicenseModels.LicenseType.Primary)
      {
        return GetRules()[0];
      }
      else
      {
        foreach(LicenseRule rule in GetRules())
        {
          if(rule.LicenseType == licenseType)
          {
            return rule;
          }
        }
        return GetRules()[0];
      }
    }

    /// <summary>
    /// Walks the rules with LookupRegistry set, opens a ClassesRoot subkey per product name and
    /// reads the value named after the rule's UpgradeVersion. A value that passes ProcessLicenseKey
    /// with throwException true and showError false ends the search; a LicenseException moves on to
    /// the next rule. A SecurityException abandons the search, and m_conditionalValidation is set
    /// whatever the outcome.
    /// </summary>
    private string LoadLicenseKey()
    {
      string licenseKey = string.Empty;

      try // may cause a security error if the assembly does not have sufficient rights to access the registry
      {
        // One processor is reused, passed by ref, for every candidate key.
        ProductKey keyProcessor = new ProductKey();

        RegistryKey rootKey = null;

        foreach(LicenseRule rule in this.GetRules())
        {
          if(rule.LookupRegistry)
          {
            rootKey = Registry.ClassesRoot.OpenSubKey(Resources2.StringTable.GetString(3344) + ProductKey.GetProductNameOf(rule.LicenseType));
            try
            {
              if(rootKey != null)
              {
                // try to get the right license key
                licenseKey = (string)rootKey.GetValue(rule.UpgradeVersion.ToString());
                if(licenseKey != null)
                {
                  try
                  {
                    // if it is the right license key
                    this.ProcessLicenseKey(ref keyProcessor, ref licenseKey, false, true);
                    break;
                  }
                  catch(LicenseException)
                  {
                    // if it is not the right license key, try the next one
                  }
                }
              }
            }
            finally
            {
              // Each opened key is closed even when validation throws something other than
              // LicenseException.
              if(rootKey != null)
              {
                rootKey.Close();
              }
            }
          }
        }
      }
      catch(System.Security.SecurityException)
      {
      }
      if(licenseKey == null)
      {
        licenseKey = string.Empty;
      }
      m_conditionalValidation = true;
      return licenseKey;
    }

    /// <summary>
    /// Calls ProcessLicenseKey with throwException false, so none of the On* failure hooks are
    /// reached.
    /// </summary>
    private void ProcessLicenseKeyEx(ref ProductKey keyProcessor, ref string licenseKey, bool showError)
    {
      this.ProcessLicenseKey(ref keyProcessor, ref licenseKey, showError, false);
    }

    /// <summary>
    /// Works in four stages: key format via ProductKey.ValidateKey, rule lookup by product code,
    /// version range check, then trial expiry. throwException decides whether failures go to the
    /// On* hooks. showError, together with a readable install directory, decides whether helper
    /// programs are launched.
    /// </summary>
    private void ProcessLicenseKey(ref ProductKey keyProcessor, ref string licenseKey, bool showError, bool throwException)
    {
      try
      {
        keyProcessor.ValidateKey(licenseKey, throwException);
      }
      catch(KeyValidationException)
      {
        // A format failure without throwException ends processing here, so the rules and trial
        // dates are never examined.
        if(!throwException)
          return;
        this.OnLicenseRestricted();
      }

      LicenseRule[] rules = this.GetRules();
      // With no rules, the key is accepted after format validation alone.
      if(rules == null)
      {
        return;
      }
      bool rightVersion = false;
      bool rightKey = false;
      VersionNumber productVersion = new VersionNumber(keyProcessor.GetVersionMajor(), keyProcessor.GetVersionMinor());

      // The first rule with the key's product code whose inclusive MinVersion to MaxVersion range
      // contains the version wins. A same-type rule whose range misses still sets rightKey, and
      // the loop continues. For example, rule Min 1.0, Max 3.2, Upgrade 3.0 with key 2.5 is in
      // range, and since 2.5 < 3.0 ReportFallbackUsage may run.
      foreach(LicenseRule rule in rules)
      {
        if(rule.LicenseType == keyProcessor.GetProductCode())
        {
          rightKey = true;
          if((productVersion >= rule.MinVersion) &&
            (productVersion <= rule.MaxVersion))
          {
            rightVersion = true;
            if(ReadInstallDirectory() && showError && (productVersion < rule.UpgradeVersion))
            {
              this.ReportFallbackUsage(keyProcessor.GetVersionMajor(), keyProcessor.GetVersionMinor(), rule.LicenseType);
            }
            break;
          }
        }
      }

      // A missing product code takes precedence over a version mismatch, so at most one of these
      // two hooks runs.
      if(throwException && (!rightKey))
      {
        this.OnLicenseNotFound();
      }
      else if(throwException && (!rightVersion))
      {
        OnVersionMismatch();
      }

      // Zero or fewer remaining days counts as expired, so a key dated today has already expired.
      // A date 3 days past gives -3, which is reported to the helper as 3 expired days before
      // OnTrialEnded runs.
      if((int)keyProcessor.GetOriginCode() >= 0 && (int)keyProcessor.GetOriginCode() <= 9)
      {
        int remainingDays = (new TimeSpan(keyProcessor.Date.Ticks - DateTime.Today.Ticks)).Days;
        if(remainingDays <= 0)
        {
          if(ReadInstallDirectory() && showError)
          {
            this.ProcessTimeBombTrialExpiredLicense(-1 * remainingDays, keyProcessor.GetProductCode());
          }
          if(throwException)
          {
            this.OnTrialEnded();
          }
        }
        else if(ReadInstallDirectory() && showError)
        {
          this.DisplayTimeBombTrialNotExpiredLicense(remainingDays, keyProcessor.GetProductCode());
        }
      }
    }

    /// <summary>
    /// First reminder stage: runs only if a dialog is allowed and none was recorded today. The
    /// stage is written as FirstReminder before the launch, so it advances even when the launch
    /// fails.
    /// </summary>
    private bool ProcessTimeBombTrialNotExpiredLicense(int remainingDays, LicenseModels.LicenseType licenseType)
    {
      if(!CanShowLicenseDialog(Verification.CheckKind.IsTimeBomb))
      {
        return false;
      }
      if(WasDisplayedToday())
      {
        return false;
      }
      WriteRegistrationState(Registration.RegistrationState.FirstReminder);

      string strArguments = Resources2.StringTable.GetString(3440) + ProductKey.GetProductNameOf(licenseType);
      strArguments += Resources2.StringTable.GetString(3466) + Assembly.GetExecutingAssembly().FullName;
      strArguments += Resources2.StringTable.GetString(3562) + remainingDays.ToString();
      string filename = ms_installDirectory + Resources2.StringTable.GetString(3586);
      return LaunchProcess(filename, strArguments, licenseType);
    }

    /// <summary>
    /// Second reminder stage: same gating, but it records SecondReminder and uses a different
    /// helper path and argument prefix.
    /// </summary>
    private bool ProcessTimeBombTrialNotExpiredLicenseForGridSample(int remainingDays, LicenseModels.LicenseType licenseType)
    {
      if(!CanShowLicenseDialog(Verification.CheckKind.IsTimeBomb))
      {
        return false;
      }
      if(WasDisplayedToday())
      {
        return false;
      }
      WriteRegistrationState(Registration.RegistrationState.SecondReminder);

      string strArguments = Resources2.StringTable.GetString(3668) + ProductKey.GetProductNameOf(licenseType);
      strArguments += Resources2.StringTable.GetString(3694) + Assembly.GetExecutingAssembly().FullName;
      strArguments += Resources2.StringTable.GetString(3790) + remainingDays.ToString();
      string filename = ms_installDirectory + Resources2.StringTable.GetString(3814);
      return LaunchProcess(filename, strArguments, licenseType);
    }

    /// <summary>
    /// Picks the reminder from the per-user stage: None runs the first stage, FirstReminder the
    /// second, and any later stage the final reminder, which leaves the stage unchanged. Each call
    /// advances at most one step.
    /// </summary>
    private bool DisplayTimeBombTrialNotExpiredLicense(int remainingDays, LicenseModels.LicenseType licenseType)
    {
      if(ReadRegistrationState() == Registration.RegistrationState.None)
      {
        return this.ProcessTimeBombTrialNotExpiredLicense(remainingDays, licenseType);
      }
      if(ReadRegistrationState() == Registration.RegistrationState.FirstReminder)
      {
        return this.ProcessTimeBombTrialNotExpiredLicenseForGridSample(remainingDays, licenseType);
      }
      if(!CanShowLicenseDialog(Verification.CheckKind.IsTimeBomb))
      {
        return false;
      }
      if(WasDisplayedToday())
      {
        return false;
      }

      string strArguments = Resources2.StringTable.GetString(3902) + ProductKey.GetProductNameOf(licenseType);
      strArguments += Resources2.StringTable.GetString(3928) + Assembly.GetExecutingAssembly().FullName;
      strArguments += Resources2.StringTable.GetString(4024) + remainingDays.ToString();
      string filename = ms_installDirectory + Resources2.StringTable.GetString(4048);
      return LaunchProcess(filename, strArguments, licenseType);
    }

    /// <summary>
    /// The expired-trial helper is gated only by CanShowLicenseDialog, not by WasDisplayedToday.
    /// </summary>
    private bool ProcessTimeBombTrialExpiredLicense(int expiredDays, LicenseModels.LicenseType licenseType)
    {
      if(!CanShowLicenseDialog(Verification.CheckKind.Expired))
      {
        return false;
      }

      string strArguments = Resources2.StringTable.GetString(4126) + ProductKey.GetProductNameOf(licenseType);
      strArguments += Resources2.StringTable.GetString(4152) + Assembly.GetExecutingAssembly().FullName;
      strArguments += Resources2.StringTable.GetString(4248) + expiredDays.ToString();
      string filename = ms_installDirectory + Resources2.StringTable.GetString(4272);
      return LaunchProcess(filename, strArguments, licenseType);
    }

    /// <summary>
    /// Reports use of a key older than the rule's UpgradeVersion at most once per product and user.
    /// SetOlderVersionState returns true when the flag is already set or the registry fails, and in
    /// both cases nothing is launched.
    /// </summary>
    private bool ReportFallbackUsage(byte major, byte minor, LicenseModels.LicenseType licenseType)
    {
      if(!CanShowLicenseDialog(Verification.CheckKind.FallbackUsage))
      {
        return false;
      }
      if(SetOlderVersionState(licenseType))
      {
        return false;
      }
      LicenseRule rule = this.FindRule(licenseType);

      string strArguments = Resources2.StringTable.GetString(4364) + ProductKey.GetProductNameOf(licenseType);
      strArguments += Resources2.StringTable.GetString(4390) + Assembly.GetExecutingAssembly().FullName;
      // The arguments carry the key's major and minor version, followed by the target
      // UpgradeVersion taken from FindRule.
      strArguments += Resources2.StringTable.GetString(4486) + major.ToString() + Resources2.StringTable.GetString(4524) + minor.ToString();
      strArguments += Resources2.StringTable.GetString(4530) + rule.UpgradeVersion.ToString();
      string filename = ms_installDirectory + Resources2.StringTable.GetString(4570);
      return LaunchProcess(filename, strArguments, licenseType);
    }

    /// <summary>
    /// Gates are checked in order: the overridable CanRunCheck, an interactive session, the
    /// instance latch, then the install directory. Failing to read the install directory sets the
    /// latch, so later calls stop at the third test. OrderRequest is also limited to one launch per
    /// instance.
    /// </summary>
    private bool CanShowLicenseDialog(Verification.CheckKind kind)
    {
      if(!CanRunCheck(kind))
      {
        return false;
      }
      if(!Environment.UserInteractive)
      {
        return false;
      }
      if(m_checkLicenseCalled)
      {
        return false;
      }
      if(!ReadInstallDirectory())
      {
        m_checkLicenseCalled = true;
        return false;
      }
      if(kind == Verification.CheckKind.OrderRequest)
      {
        if(m_shownCheckKinds.Contains(kind))
        {
          return false;
        }
        m_shownCheckKinds.Add(kind);
      }
      return true;
    }

    [SuppressMessage("Microsoft.Security", "CA2122:DoNotIndirectlyExposeMethodsWithLinkDemands")]
    [SuppressMessage("Microsoft.Usage", "CA1801:ReviewUnusedParameters", MessageId = "product")]
    private bool LaunchProcess(string name, string arguments, LicenseModels.LicenseType product)
    {
      Process myProcess = null;
      ProcessStartInfo myProcessStartInfo = null;
      try
      {
        myProcessStartInfo = new ProcessStartInfo(name, arguments);
        myProcessStartInfo.ErrorDialog = false;
        myProcessStartInfo.UseShellExecute = true;
        myProcess = new Process();
        myProcess.StartInfo = myProcessStartInfo;
        if(!File.Exists(name))
        {
          m_checkLicenseCalled = true;
          return false;
        }
        else if(!myProcess.Start())
        {
          m_checkLicenseCalled = true;
          return false;
        }
      }
      catch(Exception)
      {
        m_checkLicenseCalled = true;
        return false;
      }
      finally
      {
        if(myProcess != null)
          myProcess.Dispose();
      }
      return true;
    }

    /// <summary>
    /// Reads the stage from a string value parsed as an integer. An unreadable install directory, a
    /// missing key or value, or unparsable text all yield None, which restarts the reminder cycle
    /// at the first stage.
    /// </summary>
    private static Registration.RegistrationState ReadRegistrationState()
    {
      if(!ReadInstallDirectory())
      {
        // If can not read the registry, skip the trial protection
        return Registration.RegistrationState.None;
      }

      RegistryKey myRegistryKey = null;
      try
      {
        myRegistryKey = Registry.CurrentUser.OpenSubKey(Resources2.StringTable.GetString(4652));

        if(myRegistryKey == null)
        {
          return Registration.RegistrationState.None;
        }

        string value = myRegistryKey.GetValue(Resources2.StringTable.GetString(4734)) as string;
        if(value != null)
        {
          try
          {
            return (Registration.RegistrationState)Int32.Parse(value);
          }
          catch(Exception)
          {
            return Registration.RegistrationState.None;
          }
        }
      }
      finally
      {
        if(myRegistryKey != null)
        {
          myRegistryKey.Close();
        }
      }

      return Registration.RegistrationState.None;
    }

    /// <summary>
    /// Stores the stage as its integer text. This is skipped when the install directory is unknown,
    /// and write failures are swallowed, so the stage may not advance.
    /// </summary>
    private static void WriteRegistrationState(Registration.RegistrationState install)
    {
      if(!ReadInstallDirectory())
      {
        return;
        // If can not read the registry, skip the trial protection
      }

      RegistryKey myRegistryKey = null;
      try
      {
        // This won't fail if doesn't exist, creates it
        myRegistryKey = Registry.CurrentUser.CreateSubKey(Resources2.StringTable.GetString(4770));

        if(myRegistryKey != null)
        {
          myRegistryKey.SetValue(Resources2.StringTable.GetString(4852), ((int)install).ToString());
        }
      }
      catch
      {
        // Can fail because of rights, which is normal => do nothing
      }
      finally
      {
        if(myRegistryKey != null)
        {
          myRegistryKey.Close();
        }
      }
    }

    /// <summary>
    /// Returns true when the stored value parses to today's tick count, when it is malformed, or on
    /// any registry error, so failures suppress the reminder. Otherwise it writes today's ticks and
    /// returns false. DateTime.Today is midnight, so every call on one local date compares against
    /// the same number.
    /// </summary>
    private static bool WasDisplayedToday()
    {
      RegistryKey myRegistryKey = null;
      try
      {
        myRegistryKey = Registry.CurrentUser.CreateSubKey(Resources2.StringTable.GetString(4888));

        if(myRegistryKey == null)
        {
          return false;
        }

        string value = myRegistryKey.GetValue(Resources2.StringTable.GetString(4970)) as string;
        if(value != null)
        {
          try
          {
            if(Int64.Parse(value) == DateTime.Today.Date.Ticks)
            {
              return true;
            }
          }
          catch
          {
            // Badly formed string
            return true;
          }
        }
        // If the check went through, set the current day.  If the string value is a bad format, reset it
        myRegistryKey.SetValue(Resources2.StringTable.GetString(5008), DateTime.Today.Date.Ticks);

        return false;
      }
      catch
      {
        // Ignore any exceptions.
        return true;
      }
      finally
      {
        if(myRegistryKey != null)
        {
          myRegistryKey.Close();
        }
      }
    }

    /// <summary>
    /// Lets subclasses veto individual check kinds before any other gate in CanShowLicenseDialog;
    /// the base allows all of them.
    /// </summary>
    protected virtual bool CanRunCheck(Verification.CheckKind kind)
    {
      return true;
    }

    /// <summary>
    /// A non-empty cached value returns true at once; otherwise LocalMachine is tried before
    /// CurrentUser. An empty or missing value returns false and leaves the cache empty, so the next
    /// call reads the registry again; exceptions also return false.
    /// </summary>
    private static bool ReadInstallDirectory()
    {
      try
      {
        if(!String.IsNullOrEmpty(ms_installDirectory))
        {
          return true;
        }

        RegistryKey myRegistryKey = Registry.LocalMachine.OpenSubKey(Resources2.StringTable.GetString(5046));
        if(myRegistryKey == null)
        {
          myRegistryKey = Registry.CurrentUser.OpenSubKey(Resources2.StringTable.GetString(5096));
          if(myRegistryKey == null)
          {
            return false;
          }
        }

        ms_installDirectory = myRegistryKey.GetValue(Resources2.StringTable.GetString(5146)) as string;
        if(String.IsNullOrEmpty(ms_installDirectory))
        {
          return false;
        }
      }
      catch
      {
        return false;
      }
      return true;
    }

    /// <summary>
    /// Returns true, meaning already reported, when the per-product flag parses as true, is
    /// malformed, or the registry fails. Otherwise it stores true and returns false, so only the
    /// first caller for a product launches the helper.
    /// </summary>
    private static bool SetOlderVersionState(LicenseModels.LicenseType licenseType)
    {
      RegistryKey myRegistryKey = null;
      try
      {
        myRegistryKey = Registry.CurrentUser.CreateSubKey(Resources2.StringTable.GetString(5182) + ProductKey.GetProductNameOf(licenseType));

        if(myRegistryKey == null)
        {
          return true;
        }

        string value = myRegistryKey.GetValue(Resources2.StringTable.GetString(5266)) as string;
        if(value != null)
        {
          try
          {
            if(bool.Parse(value))
            {
              return true;
            }
          }
          catch
          {
            // Badly formed string
            return true;
          }
        }
        myRegistryKey.SetValue(Resources2.StringTable.GetString(5304), true);
        return false;
      }
      catch
      {
        // Ignore any exceptions.
        return true;
      }
      finally
      {
        if(myRegistryKey != null)
        {
          myRegistryKey.Close();
        }
      }
    }

    /// <summary>
    /// Falls back to a default filename when none is given, then launches the order helper with the
    /// product, assembly, file, version and upgrade version. Returns false when gated or when the
    /// launch fails.
    /// </summary>
    internal bool LaunchOrderRequest( byte major, byte minor, LicenseModels.LicenseType licenseType, string filename )
    {
      if(string.IsNullOrEmpty(filename))
      {
        filename = Resources2.StringTable.GetString(5342);
      }

      if(!CanShowLicenseDialog(Verification.CheckKind.OrderRequest))
      {
        return false;
      }

      LicenseRule rule = this.FindRule(licenseType);

      string strArguments = Resources2.StringTable.GetString(5406) + ProductKey.GetProductNameOf(licenseType);
      strArguments += Resources2.StringTable.GetString(5432) + Assembly.GetExecutingAssembly().FullName;
      strArguments += Resources2.StringTable.GetString(5528) + filename + Resources2.StringTable.GetString(5572) + major.ToString() + Resources2.StringTable.GetString(5610) + minor.ToString();
      strArguments += Resources2.StringTable.GetString(5616) + rule.UpgradeVersion.ToString();
      string filePath = ms_installDirectory + Resources2.StringTable.GetString(5656);
      return LaunchProcess(filePath, strArguments, licenseType);
    }

    /// <summary>
    /// Same argument layout as LaunchOrderRequest but with the activation helper. Activation is not
    /// recorded in m_shownCheckKinds, so it can launch repeatedly until the latch is set.
    /// </summary>
    internal bool LaunchActivation( byte major, byte minor, LicenseModels.LicenseType licenseType, string filename )
    {
      if(string.IsNullOrEmpty(filename))
      {
        filename = Resources2.StringTable.GetString(5752);
      }

      if(!CanShowLicenseDialog(Verification.CheckKind.Activation))
      {
        return false;
      }

      LicenseRule rule = this.FindRule(licenseType);

      string strArguments = Resources2.StringTable.GetString(5816) + ProductKey.GetProductNameOf(licenseType);
      strArguments += Resources2.StringTable.GetString(5842) + Assembly.GetExecutingAssembly().FullName;
      strArguments += Resources2.StringTable.GetString(5938) + filename + Resources2.StringTable.GetString(5982) + major.ToString() + Resources2.StringTable.GetString(6020) + minor.ToString();
      strArguments += Resources2.StringTable.GetString(6026) + rule.UpgradeVersion.ToString();
      string filePath = ms_installDirectory + Resources2.StringTable.GetString(6066);
      return LaunchProcess(filePath, strArguments, licenseType);
    }

    /// <summary>
    /// Starting empty makes the first ReadInstallDirectory call consult the registry.
    /// </summary>
    static LicenseValidatorBase()
    {
      ms_installDirectory = string.Empty;
    }

    /// <summary>
    /// Maps a product code to its accepted inclusive version range, the upgrade version that older
    /// keys are compared against, and whether LoadLicenseKey may search the registry for it.
    /// </summary>
    internal struct LicenseRule
    {
      public LicenseModels.LicenseType LicenseType;
      public VersionNumber MinVersion;
      public VersionNumber MaxVersion;
      public VersionNumber UpgradeVersion;
      public bool LookupRegistry;

      /// <summary>
      /// The argument order differs from the field order: the upgrade version comes before the
      /// minimum and maximum.
      /// </summary>
      public LicenseRule( LicenseModels.LicenseType licenseType, VersionNumber upgradeVersion, VersionNumber minimumVersion, VersionNumber maximumVersion, bool lookupRegistry )
      {
        MinVersion = minimumVersion;
        MaxVersion = maximumVersion;
        UpgradeVersion = upgradeVersion;
        LicenseType = licenseType;
        LookupRegistry = lookupRegistry;
      }
    }

    /// <summary>
    /// A two-part version compared by major first, then by minor.
    /// </summary>
    internal struct VersionNumber
    {
      private byte m_major;
      private byte m_minor;

      public VersionNumber( byte major, byte minor )
      {
        m_major = major;
        m_minor = minor;
      }

      public static bool operator ==( VersionNumber lhs, VersionNumber rhs )
      {
        return lhs.m_minor == rhs.m_minor && lhs.m_major == rhs.m_major;
      }

      public static bool operator !=( VersionNumber lhs, VersionNumber rhs )
      {
        return lhs.m_minor != rhs.m_minor || lhs.m_major != rhs.m_major;
      }

      /// <summary>
      /// For example, 3.0 &gt; 2.9 because major 3 &gt; 2, and 2.9 &gt; 2.5 by minor when the
      /// majors tie.
      /// </summary>
      public static bool operator >( VersionNumber lhs, VersionNumber rhs )
      {
        if(lhs.m_major > rhs.m_major)
        {
          return true;
        }
        if(lhs.m_major == rhs.m_major)
        {
          if(lhs.m_minor > rhs.m_minor)
          {
            return true;
          }
        }
        return false;
      }

      /// <summary>
      /// The &gt;= and &lt;= operators are built from the strict operators and ==.
      /// </summary>
      public static bool operator >=( VersionNumber lhs, VersionNumber rhs )
      {
        if(lhs > rhs)
        {
          return true;
        }
        if(lhs == rhs)
        {
          return true;
        }
        return false;
      }

      public static bool operator <=( VersionNumber lhs, VersionNumber rhs )
      {
        if(lhs < rhs)
        {
          return true;
        }
        if(lhs == rhs)
        {
          return true;
        }
        return false;
      }

      public static bool operator <( VersionNumber lhs, VersionNumber rhs )
      {
        if(lhs.m_major < rhs.m_major)
        {
          return true;
        }
        if(lhs.m_major == rhs.m_major)
        {
          if(lhs.m_minor < rhs.m_minor)
          {
            return true;
          }
        }
        return false;
      }

      public override bool Equals( object obj )
      {
        if(!(obj is VersionNumber))
        {
          return false;
        }
        return this == (VersionNumber)obj;
      }

      /// <summary>
      /// Combines the parts as major * 10 + minor, so 2.5 gives 25; equal versions hash equally,
      /// consistent with ==.
      /// </summary>
      public override int GetHashCode()
      {
        return Convert.ToInt32(m_major * 10 + m_minor);
      }

      /// <summary>
      /// Joins the parts with a separator from the string table. The result names the registry
      /// value read in LoadLicenseKey and is passed as a helper argument.
      /// </summary>
      public override string ToString()
      {
        return m_major.ToString() + Resources2.StringTable.GetString(6164) + m_minor.ToString();
      }
    }
  }
}
