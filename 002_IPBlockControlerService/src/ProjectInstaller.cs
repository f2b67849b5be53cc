/*
 * Lets the .NET install tooling register the service with Windows. The RunInstaller attribute
 * marks the class for discovery; InitializeComponent builds a process installer that runs the
 * service as LocalSystem and a service installer that sets the name and automatic start, then adds
 * both to Installers. The service name must stay identical to the ServiceName set in the service
 * class, or the installed entry will not match the running service.
 */
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics;
using System.Configuration.Install;
using System.Runtime.CompilerServices;
using System.ServiceProcess;
 
namespace IPBlockControlerService
{
    /// <summary>
    /// RunInstaller(true) is what makes the install tooling create and run this class.
    /// </summary>
    [RunInstaller(true)]
    public class ProjectInstaller : System.Configuration.Install.Installer
    {
        public ProjectInstaller()
        {
            InitializeComponent();
        }
 
        //Installer overrides Dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
 
        //Required by the Component Designer
        private System.ComponentModel.IContainer components;
 
        //NOTE: The following procedure is required by the Component Designer
        //It can be modified using the Component Designer.  
        //Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.ServiceProcessInstaller1 = new System.ServiceProcess.ServiceProcessInstaller();
            this.ServiceInstaller1 = new System.ServiceProcess.ServiceInstaller();
            this.ServiceProcessInstaller1.Account = ServiceAccount.LocalSystem;
            this.ServiceProcessInstaller1.Password = null;
            this.ServiceProcessInstaller1.Username = null;
            this.ServiceInstaller1.ServiceName = "IPBlockControlerService";
            this.ServiceInstaller1.StartType = System.ServiceProcess.ServiceStartMode.Automatic;
            this.Installers.AddRange(new System.Configuration.Install.Installer[] { this.ServiceProcessInstaller1, this.ServiceInstaller1 });
        }
        /// <summary>
        /// Backing field for the process installer; the synchronized setter only stores the value.
        /// </summary>
        private ServiceProcessInstaller _ServiceProcessInstaller1;
        internal virtual ServiceProcessInstaller ServiceProcessInstaller1
        {
            get
            {
                return _ServiceProcessInstaller1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ServiceProcessInstaller1 = value;
            }
        }
        /// <summary>
        /// Backing field for the service installer that holds the name and start mode.
        /// </summary>
        private ServiceInstaller _ServiceInstaller1;
        internal virtual ServiceInstaller ServiceInstaller1
        {
            get
            {
                return _ServiceInstaller1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ServiceInstaller1 = value;
            }
        }
    }
}
