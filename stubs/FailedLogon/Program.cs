// Stand-in for the Windows logon, which records each failed logon in the Security log: it writes
// one failed logon as event 4625, FailureAudit, from the source "LSA" into the event log that
// MONO_EVENTLOG_TYPE names (local:<folder> keeps it in files there).
//   mono FailedLogon.exe <account> <source address> <workstation>
// The replacement strings follow event 4625: account name at 5, workstation 13, source address 19
// and port 20; the others hold "-".
using System;
using System.Diagnostics;

namespace FailedLogon
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length != 3)
            {
                Console.Error.WriteLine("usage: FailedLogon.exe <account> <source address> <workstation>");
                return 2;
            }
            Write(args[0], args[1], args[2]);
            return 0;
        }

        public static void Write(string account, string address, string workstation)
        {
            if (!EventLog.SourceExists("LSA"))
            {
                EventLog.CreateEventSource("LSA", "Security");
            }
            string[] values = new string[21];
            for (int i = 0; i < values.Length; i++)
            {
                values[i] = "-";
            }
            values[5] = account;
            values[13] = workstation;
            values[19] = address;
            values[20] = "0";
            EventLog.WriteEvent("LSA", new EventInstance(4625, 0, EventLogEntryType.FailureAudit), values);
        }
    }
}
