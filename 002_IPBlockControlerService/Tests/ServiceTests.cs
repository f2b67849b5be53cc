/*
 * These tests run the block service inside the test process through a subclass that exposes the
 * handlers the service manager calls, and reach its private timer and log reader by reflection.
 * The test environment is prepared again before each test. Failed logons are written to the
 * Security log with FailedLogon.Program.Write, and WaitFor then polls until the service's log
 * handler has stored them. Parallel test runs are disabled, so tests that share the log, the
 * database and the filter list never overlap.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.ServiceProcess;
using System.Threading;
using BlockLib;
using BlockLib.DataAccess;
using Xunit;
using static BlockLib.Tests.TestEnvironment;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace IPBlockControlerService.Tests
{
    /// <summary>
    /// The service with the handlers the service manager calls opened up. Disposing it stops it
    /// listening to the Security log, as the end of the service's process would.
    /// </summary>
    internal class ServiceHost : IPBlockControlerService
    {
        /// <summary>
        /// Looks up a private instance field declared on IPBlockControlerService by name; if that
        /// field is renamed, GetField returns null and the GetValue call throws
        /// NullReferenceException.
        /// </summary>
        private static T Field<T>(object target, string name)
        {
            return (T)typeof(IPBlockControlerService).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(target);
        }

        /// <summary>
        /// Reads the service's own Timer1 on every access, so assertions see its live Enabled and
        /// Interval values.
        /// </summary>
        public System.Timers.Timer Timer { get { return Field<System.Timers.Timer>(this, "Timer1"); } }

        /// <summary>
        /// Passes an empty argument array, meaning no start parameters.
        /// </summary>
        public void Start() { OnStart(new string[0]); }
        public void Pause() { OnPause(); }
        public void Continue() { OnContinue(); }
        public void StopService() { OnStop(); }

        public void Sweep()
        {
            // Calls the private timer handler with a null sender and null event args, so a sweep
            // runs at once instead of after the interval. Any exception the handler throws arrives
            // wrapped in TargetInvocationException, which is why the sweep test uses ThrowsAny.
            typeof(IPBlockControlerService).GetMethod("_timer_Elapsed", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(this, new object[] { null, null });
        }

        protected override void Dispose(bool disposing)
        {
            Field<EventLog>(this, "LogReader").Dispose();
            base.Dispose(disposing);
        }
    }

    public class ServiceTests
    {
        /// <summary>
        /// xUnit creates a new instance for each test, so Prepare runs before every test.
        /// </summary>
        public ServiceTests()
        {
            Prepare();
        }

        [Fact]
        public void Service_LogsItsSettingsOnStart_AndRunsTheTimerOnlyWhileRunning()
        {
            using (var service = new ServiceHost())
            {
                Assert.True(service.CanPauseAndContinue);
                service.Start();
                Assert.Contains("IPBlockControlerService has been started with following App-Settings:", LogText());
                Assert.Contains("settings.WhiteListBlockTries = 5", LogText());
                Assert.True(service.Timer.Enabled);
                // 60000 ms, so the timer fires once a minute.
                Assert.Equal(60000, service.Timer.Interval);

                service.Pause();
                Assert.False(service.Timer.Enabled);
                service.Continue();
                Assert.True(service.Timer.Enabled);
                service.StopService();
                Assert.False(service.Timer.Enabled);
                Assert.Contains("IPBlockControlerService has been stopped!", LogText());
            }
        }

        [Fact]
        public void Service_StoresEveryFailedLogon_AndBlocksWhenTheTriesAreReached()
        {
            // With the seconds window off and three tries allowed, the third failed logon from one
            // address and user should lead to a block.
            var settings = new Einstellungsmanager();
            settings.DefaultDetectSecondsActivated = false;
            settings.DefaultDetectOption2 = 0;
            settings.DefaultDetectTries = 3;

            // Start is never called here, yet the entries are handled, so the log listener runs
            // from construction until disposal.
            using (new ServiceHost())
            {
                for (int i = 0; i < 3; i++)
                {
                    FailedLogon.Program.Write("Administrator", "10.0.0.7", "EVILPC");
                }
                WaitFor(() => new Blocked().HasIPAdress("10.0.0.7"));
            }

            // Each entry reaches the handler twice; the repeat is dropped.
            Assert.Equal(3, new Attacks().GetNumberOfAttacksForUsernameAndIP("administrator", "10.0.0.7"));
            // The query uses lowercase although the logon wrote "Administrator", so the stored or
            // compared user name is expected in lowercase.
            Assert.Equal(1, new Blocked().GetNumberOfBlockedIPs());
            // The block also installed a filter, and only one for this address.
            Assert.Equal(new[] { "10.0.0.7" }, NetshFilters());
        }

        [Fact]
        public void Service_DropsLogonsWithoutAnAddressOrFromThisHost()
        {
            using (new ServiceHost())
            {
                // Covers the empty address, "-" (what event 4625 holds when no address is known),
                // loopback, and every address of this host.
                foreach (string address in new[] { "", "-", "127.0.0.1" }.Concat(new SystemUtility().GetIPAdresses()))
                {
                    FailedLogon.Program.Write("admin", address, "PC");
                }
                // The handler takes the entries in order, so once this one is stored the others were dropped.
                FailedLogon.Program.Write("admin", "10.0.0.8", "PC");
                // Any stored row means the handler has reached the last entry, because the dropped
                // entries came first.
                WaitFor(() => new Attacks().GetNumberOfAttacks() > 0);
            }

            var rows = new Attacks().GetAttacksAll().Rows;
            Assert.Equal(1, rows.Count);
            Assert.Equal("10.0.0.8", rows[0]["AT_IP"]);
        }

        [Fact]
        public void TimerSweep_DeletesExpiredBlocks_AndThenRebuildsTheFilterList()
        {
            var blocked = new Blocked();
            var wrapper = new IPSecWrapper();
            wrapper.EnsurePolicyWorking();
            blocked.InsertIPToBlock("10.0.0.1");
            // With -1 the block has already expired at the sweep; with 30 or with no argument it
            // has not.
            blocked.InsertIPToBlock("10.0.0.2", -1);
            blocked.InsertIPToBlock("10.0.0.3", 30);
            foreach (string address in new[] { "10.0.0.1", "10.0.0.2", "10.0.0.3" })
            {
                wrapper.AddFilter(address);
            }

            using (var service = new ServiceHost())
            {
                service.Sweep();
                Assert.False(blocked.HasIPAdress("10.0.0.2"));
                // The expired block is removed from the database, and the filter list is rebuilt
                // from the blocks that remain.
                Assert.Equal(new[] { "10.0.0.1", "10.0.0.3" }, NetshFilters());
                Assert.True(wrapper.IsRuleInstalled());

                // Without an expired block the filter list stays as it is.
                wrapper.AddFilter("10.0.0.9");
                service.Sweep();
                Assert.Equal(new[] { "10.0.0.1", "10.0.0.3", "10.0.0.9" }, NetshFilters());

                // Where the blocks cannot be read back (here a damaged date), the filter list is
                // not cleared.
                blocked.InsertIPToBlock("10.0.0.4", -1);
                var damage = new System.Data.SqlServerCe.SqlCeCommand { Connection = blocked.Connection, CommandText = "UPDATE Blocked SET B_CREATEDDATE = 'damaged' WHERE B_IP = '10.0.0.3'" };
                blocked.OpenConnection();
                damage.ExecuteNonQuery();
                blocked.CloseConnection();
                Assert.ThrowsAny<Exception>(() => service.Sweep());
                Assert.False(blocked.HasIPAdress("10.0.0.4"));
                Assert.Equal(new[] { "10.0.0.1", "10.0.0.3", "10.0.0.9" }, NetshFilters());
            }
        }

        [Fact]
        public void ProjectInstaller_InstallsTheServiceAsLocalSystem_StartingAutomatically()
        {
            var installer = new ProjectInstaller();
            // Single throws unless the installer holds exactly one process installer and exactly
            // one service installer.
            var process = installer.Installers.OfType<ServiceProcessInstaller>().Single();
            var service = installer.Installers.OfType<ServiceInstaller>().Single();

            Assert.Equal(ServiceAccount.LocalSystem, process.Account);
            Assert.Equal("IPBlockControlerService", service.ServiceName);
            Assert.Equal(ServiceStartMode.Automatic, service.StartType);
        }
    }
}
