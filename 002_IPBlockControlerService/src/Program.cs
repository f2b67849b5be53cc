/*
 * Runs a Windows service that watches the Security event log and keeps a blocked-address list in
 * step with IP-Sec filters. Each new log entry goes to EventWritten, which turns it into an Attack
 * with EventToAttackConverter, drops repeats and local addresses, stores it through Attacks and
 * asks AttackChecker whether it must be blocked. Separately, a one-minute System.Timers.Timer
 * calls _timer_Elapsed, which removes released addresses and, when that reports a change, rebuilds
 * the IP-Sec filter list from the blocked table. Log callbacks and timer ticks can run on
 * different threads and share the _lastAttack field. The My namespace holds the application,
 * computer and settings support types.
 */
using System;
using System.Diagnostics;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Text;
using System.Timers;
using System.IO;
using System.Data;
using System.Runtime.CompilerServices;
using BlockLib.DataAccess;
using BlockLib;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Configuration.Install;
using System.ServiceProcess;
 
namespace IPBlockControlerService
{
    /// <summary>
    /// Service host class; the constructor connects both event sources, and the On* overrides only
    /// start or stop the timer.
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class IPBlockControlerService : System.ServiceProcess.ServiceBase
    {
 
        //UserService overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // Owned components are released only on an explicit Dispose, not during
                // finalization.
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                // Runs in finally so the base component is released even if disposing the
                // container throws.
                base.Dispose(disposing);
            }
        }
 
        //Required by the Component Designer
        private System.ComponentModel.IContainer components;
 
        [DebuggerNonUserCode()]
        [MTAThread()]
        public static void Main()
        {
            System.ServiceProcess.ServiceBase[] ServicesToRun;
 
            //More than one user Service may run within the same process. To add
            //another service to this process, change the following line to
            //create a second service object. For example,
            //
            //   ServicesToRun = new ServiceBase[] {new IPBlockControlerService, new MySecondUserService}
            //
            ServicesToRun = new System.ServiceProcess.ServiceBase[] { new IPBlockControlerService() };
 
            // Hands the array to the Service Control Manager; this call returns only after every
            // service in it has stopped.
            System.ServiceProcess.ServiceBase.Run(ServicesToRun);
        }

        /// <summary>
        /// Setting CanPauseAndContinue is what lets the control manager call OnPause and OnContinue
        /// below.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.ServiceName = "IPBlockControlerService";
            this.CanPauseAndContinue = true;
        }
 
        /// <summary>
        /// Filled once in the constructor, so an address the machine gains later is not excluded
        /// from blocking.
        /// </summary>
        private string[] _strListIPAddresses;
 
        private Timer Timer1;
 
        private SystemUtility _sysInfo;
 
        private LogProvider _LogProvider;
 
        /// <summary>
        /// InitializeComponent runs first so ServiceName is set before the service object is handed
        /// to ServiceBase.Run.
        /// </summary>
        public IPBlockControlerService()
        {
            //This call is required by the Component Designer.
            InitializeComponent();
            // Add any initialization after the InitializeComponent() call
            _LogReader = new System.Diagnostics.EventLog("Security");
            // Entries start arriving here, before OnStart, and pausing stops only the timer, so
            // attacks are still recorded while the service is paused.
            _LogReader.EnableRaisingEvents = true;
            _LogReader.EntryWritten += new System.Diagnostics.EntryWrittenEventHandler(EventWritten);
            _LogProvider = new LogProvider();
            // The sweep runs every _INTERVALMINUTES; the _timer setter wires Elapsed to
            // _timer_Elapsed, so the timer must be assigned through the property, not the field.
            _timer = new Timer(TimeSpan.FromMinutes(_INTERVALMINUTES).TotalMilliseconds);
            _sysInfo = new SystemUtility();
            // Local addresses used by EventWritten to avoid blocking this machine itself.
            _strListIPAddresses = _sysInfo.GetIPAdresses();
        }
 
        /// <summary>
        /// Logs the current settings as one entry, then starts the periodic sweep.
        /// </summary>
        protected override void OnStart(string[] args)
        {
            Einstellungsmanager settings = new Einstellungsmanager();
            StringBuilder sb = new StringBuilder();
            Einstellungsmanager einstellung; 
 
            sb.AppendLine("IPBlockControlerService has been started with following App-Settings:");
            sb.AppendLine("settings.WhiteListActivated = " + settings.WhiteListActivated);
            sb.AppendLine("settings.WhiteListBlockMinutes = " + settings.WhiteListBlockMinutes);
            sb.AppendLine("settings.WhiteListBlockOption1 = " + settings.WhiteListBlockOption1);
            sb.AppendLine("settings.WhiteListBlockOption2 = " + settings.WhiteListBlockOption2);
            sb.AppendLine("settings.WhiteListBlockSeconds = " + settings.WhiteListBlockSeconds);
            sb.AppendLine("settings.WhiteListBlockSecondsActivated = " + settings.WhiteListBlockSecondsActivated);
            sb.AppendLine("settings.WhiteListBlockTries = " + settings.WhiteListBlockTries);
 
            // A failure while creating or reading this second settings instance is logged, and
            // startup goes on.
            try 
            {
                einstellung = new Einstellungsmanager();
                sb.AppendLine("einstellung.WhiteListActivated = " + Conversions.ToString(einstellung.WhiteListActivated));
            }
            catch (Exception ex)
            {
                _LogProvider.Log("Einstellungsmanager-Klasse konnte nicht ausgelesen werden: " + ex.Message);
            }
 
            _LogProvider.Log(sb.ToString());
 
            // A timer start failure is swallowed, so the service still reports running.
            try
            {
                _timer.Start();
            }
            catch (Exception)
            {
            }
        }
 
        protected override void OnStop()
        {
            _LogProvider.Log("IPBlockControlerService has been stopped!");
 
            try 
            {
                _timer.Stop();
            }
            catch (Exception)
            {
            }
        }
 
        /// <summary>
        /// Restarts the sweep timer after a pause; event log handling never stopped.
        /// </summary>
        protected override void OnContinue()
        {
            base.OnContinue();
            _LogProvider.Log("IPBlockControlerService has been continued!");
 
            try {
              _timer.Start();
            } catch (Exception) {
            }
        }
 
        /// <summary>
        /// Stops only the sweep timer; EventWritten keeps receiving new log entries.
        /// </summary>
        protected override void OnPause()
        {
            base.OnPause();
            _LogProvider.Log("IPBlockControlerService has been paused!");
 
            try {
              _timer.Stop();
            } catch (Exception) {
            }
        }
 
        #region  Methods 
        #region EventLog handler
        /// <summary>
        /// Handles one new Security log entry; every early return leaves _lastAttack unchanged, so
        /// only entries that reach the insert step count as the last attack.
        /// </summary>
        public void EventWritten(object sender, System.Diagnostics.EntryWrittenEventArgs evt)
        {
            Attack attack;
            EventToAttackConverter eventToAttackConverter = new EventToAttackConverter();
            short replacementIndex;
   
            try 
            {
                attack = eventToAttackConverter.GetAttackFromEvent(evt.Entry);
            } 
            catch(Exception ex) 
            {
                _LogProvider.Log("Error by converting event to an attack. Error: " + ex.Message);
                return;
            }
  
            // A null result means the entry is not treated as an attack and is ignored.
            if (attack != null)
            {
                // Only the single previous attack is compared, so a repeat of an older event index
                // is not caught.
                if (_lastAttack != null) 
                {
                    // Ignore same event... this occurs sometimes.
                    if (_lastAttack._EventIndex == attack._EventIndex) 
                    {
                        return;
                    }
                }
  
                // Check if IP is an IP
                if (string.IsNullOrEmpty(attack._IP))
                {
                    return;
                }
                else if (Operators.CompareString(attack._IP, "-", true) == 0)
                {
                    return;
                }
  
                StringBuilder LogTxt = new StringBuilder();
                LogTxt.AppendLine("Try to paste Attack in DB!");
                LogTxt.AppendLine("ReplacementData:");
                replacementIndex = 0;
                // Replacement strings are logged with a 0-based index, e.g. "0: ...", "1: ...", to
                // show which raw field fed which attack value.
                foreach (string replacement in evt.Entry.ReplacementStrings)
                {
                    LogTxt.AppendLine(replacementIndex + ": " + replacement);
                    replacementIndex++;
                }
                LogTxt.AppendLine("AttackData:");
                // ToString is called on these attack fields outside any try, so each must be
                // non-null when the address passes the checks above.
                LogTxt.AppendLine("attack._IP = " + attack._IP.ToString());
                LogTxt.AppendLine("attack._AimAccountName = " + attack._AimAccountName.ToString());
                LogTxt.AppendLine("attack._WorkstationName = " + attack._WorkstationName.ToString());
                LogTxt.AppendLine("attack._Date = " + attack._Date.ToString());
  
                _LogProvider.Log(LogTxt.ToString());
  
                // Do NOT block own IP-Address
                foreach (string LocalIp in _strListIPAddresses)
                {
                    if (Operators.CompareString(attack._IP, LocalIp, true) == 0)
                    {
                        _LogProvider.Log("Tried to Block own IP-Address");
                        return;
                    }
                }
  
                // Do NOT block own IP-Address
                if (Operators.CompareString(attack._IP, "127.0.0.1", true) == 0)
                {
                    _LogProvider.Log("Tried to Block own IP-Address");
                    return;
                }
  
                // Insert Attack into DB.
                try 
                {
                    Attacks attacks = new Attacks();
                    attacks.InsertAttack(attack._WorkstationName, attack._IP, attack._AimAccountName, attack._Date);
                } 
                catch (Exception ex)
                {
                    _LogProvider.Log("Error by inserting Attack in DB. Error: " + ex.Message);
                }
  
                _lastAttack = attack;
                AttackChecker attackChecker = new AttackChecker();
                // The handler only logs the outcome; any blocking is done inside AttackChecker.
                if (attackChecker.NeedToBlockAttack(attack._AimAccountName, attack._IP))
                {
                    _LogProvider.Log("Attack has been blocked! IP: " + attack._IP);
                }
            }
        }
        #endregion
 
        /// <summary>
        /// One minute, i.e. a timer interval of 60,000 ms.
        /// </summary>
        private const int _INTERVALMINUTES = 1;
 
        /// <summary>
        /// Appends a timestamped entry, a blank line and a separator line to a fixed file; if the
        /// file cannot be opened the message is dropped silently.
        /// </summary>
        public void DoLog(string strMessage)
        {
            FileStream objFileStream;
  
            try 
            {
                // FileMode.Append creates the file if it is missing and positions writes at its
                // end.
                objFileStream = File.Open("C:\\MyLogingFile.txt", FileMode.Append);
            } 
            catch (Exception) 
            {
                return;
            }
  
            StreamWriter objStreamWriter = new StreamWriter(objFileStream);
            // Begin writing to the text file 
            string strDateTime;
            strDateTime = DateTime.Now.ToString();
            objStreamWriter.WriteLine(strDateTime + " - " + strMessage);
            objStreamWriter.WriteLine(" ");
            objStreamWriter.WriteLine("-------------------------------------------------");
            // Close the log file 
            objStreamWriter.Close();
        }
 
        /// <summary>
        /// Periodic sweep: the IP-Sec list is rebuilt only when DeleteReleasedIPs returns true;
        /// otherwise nothing is touched this tick.
        /// </summary>
        private void _timer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            Blocked blocked = new Blocked();
            IPSecWrapper objIpSec;
            DataTable tblBlockedIP;
            string strIP;
            DateTime dteCreatedate;
            bool blnDeleted = blocked.DeleteReleasedIPs();
 
            // Sync all IP-Adresses in DB with IP.Sec
            if (blnDeleted)
            {
                objIpSec = new IPSecWrapper();
                // The blocks are read before the filter list is cleared, so a failed read leaves
                // the list as it is.
                tblBlockedIP = blocked.GetBlockedIPs();
                if (tblBlockedIP == null)
                {
                    return;
                }

                // A failed clear is logged and the sweep stops before any filter is added.
                if (!objIpSec.IPFilterlisteLöschen())
                {
                    _LogProvider.Log("Das Synchronisieren der IP's der DB mit den IP's in IP-Sec ist fehlgeschlagen.");
                    return;
                }
 
                // Each row adds one filter from its B_IP and B_CREATEDDATE columns.
                foreach (DataRow row in tblBlockedIP.Rows)
                {
                    strIP = Conversions.ToString(row["B_IP"]);
                    dteCreatedate = Conversions.ToDate(row["B_CREATEDDATE"]);
                    objIpSec.AddFilter(strIP, dteCreatedate);
                }
            }
        }
        #endregion
 
        #region "Properties"
        /// <summary>
        /// Backing field for _LogReader; assign through the property so the handler stays attached
        /// to the current log.
        /// </summary>
        private System.Diagnostics.EventLog LogReader;

        private System.Diagnostics.EventLog _LogReader
        {
            get { return LogReader; }
            // The setter locks the instance, detaches EventWritten from the old log and attaches
            // it to the new one, so replacing the log never leaves two logs feeding the handler.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if ((LogReader != null))
                {
                    LogReader.EntryWritten -= new System.Diagnostics.EntryWrittenEventHandler(EventWritten);
                }
 
                LogReader = value;
                if ((LogReader != null))
                {
                    LogReader.EntryWritten += new System.Diagnostics.EntryWrittenEventHandler(EventWritten);
                }
            }
        }

        /// <summary>
        /// Last attack that reached storage; EventWritten reads and writes it to skip duplicate
        /// event indexes.
        /// </summary>
        private Attack _lastAttack;
   
        private System.Timers.Timer _timer
        {
            get
            {
                return Timer1;
            }
            // Same detach-then-attach pattern as _LogReader, for the Elapsed handler.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if ((Timer1 != null))
                {
                    Timer1.Elapsed -= new System.Timers.ElapsedEventHandler(_timer_Elapsed);
                }
 
                Timer1 = value;
                if ((Timer1 != null))
                {
                    Timer1.Elapsed += new System.Timers.ElapsedEventHandler(_timer_Elapsed);
                }
            }
        }
        #endregion
    }
}
 
#region "My"
namespace IPBlockControlerService.My {
/// <summary>
/// Allows your application to respond to events like Startup, Shutdown, 
/// Unhandled Exception and StartupNextInstance.
/// </summary>
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "8.0.0.0")]
	internal class MyApplication:	Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase {
 
		/// <summary>
		/// Empty constructor; all behaviour comes from ConsoleApplicationBase.
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCodeAttribute()]
		public MyApplication() {
		}
	}
}
namespace IPBlockControlerService.My {
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "8.0.0.0")]
    internal class MyComputer : Microsoft.VisualBasic.Devices.Computer {
 
        /// <summary>
        /// Empty constructor; all behaviour comes from the Visual Basic Computer type.
        /// </summary>
        [global::System.Diagnostics.DebuggerHiddenAttribute()]
        [global::System.Diagnostics.DebuggerStepThroughAttribute()]
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        public MyComputer() : 
                base() {
        }
         
    }
}
namespace IPBlockControlerService.My {
 
    [global::System.Diagnostics.CodeAnalysis.ExcludeFromCodeCoverageAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0")]
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
    internal sealed class MySettings : global::System.Configuration.ApplicationSettingsBase {
        
        /// <summary>
        /// A single instance wrapped by Synchronized, so concurrent reads and writes of settings
        /// are serialized.
        /// </summary>
        private static MySettings defaultInstance = ((MySettings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new MySettings())));
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public MySettings() {
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
        public static MySettings Default {
            // Every caller gets the same shared, synchronized instance.
            get {
                return defaultInstance;
                }
            }
    }
}
#endregion
