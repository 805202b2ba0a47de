/*
 * Finds running instances of a fixed set of applications and can send them text commands, kill
 * them or check whether they are open; it can also install a font file. Each application method
 * first calls GetWindowClassName to turn the enum into a window title and a process name. It then
 * scans Process.GetProcesses, comparing names without regard to case. SendMessageProc passes each
 * command to NativeMethods.SendCopyDataMsg with the window title. If no send succeeds, it tries
 * the window title once more. AddFont loads the font to read its family name, registers the font
 * and its registry entry, then broadcasts a font change; no state is shared between calls.
 */
using System;
using System.Windows.Forms;
using System.Security.AccessControl;
using System.Security.Principal;
using System.IO;
using Microsoft.Win32;
using System.Net.NetworkInformation;
using System.Diagnostics;
using System.ServiceProcess;
using System.Linq;
using System.Management;
using Microsoft.VisualBasic;
using System.Drawing.Text;

namespace ProgUpdate
{
    public class SendMessage
    {
        /// <summary>
        /// Values start at 1, so default(eApplication), which is 0, is not a member;
        /// GetWindowClassName has no default case and returns two empty names for it.
        /// </summary>
        public enum eApplication
        {
            EposApp = 1,
            ServerAPP = 2,
            EposConfig = 3,
            PosLinkKVAPP = 4,
            ClockOnOffApp = 5,
            KVApplication = 6,
            KVServerApplication = 7,
            EFTConnect = 8,
            KVConnect = 9,
            OperaInterface = 10,
            EFTConnectV3 = 11
        }

         /// <summary>
         /// bCommOK becomes true only in the process scan, after a positive send result or a
         /// successful QUIT_APP kill. iResult keeps the return value of the last send made.
         /// </summary>
         public struct SendMessageResult
        {
            public bool bCommOK { get; set; }
            public IntPtr iResult  { get; set; }
        }

        public class KillAppResult
        {
            public int m_iFoundAppCount { get; set; }    
            public string m_szErr { get; set; } = string.Empty;
        }

        /// <summary>
        /// Returns bCommOK, which the window-only fallback in SendMessageProc never sets.
        /// Applications with no process name, such as EposConfig, therefore always report false
        /// here.
        /// </summary>
        public static bool RefreshConfig(eApplication eApp)
        {
           return (SendMessageProc(eApp, "REFRESHCONFIG").bCommOK);
        }
        #region FontResource

        public static void AddFont(string szFontFile)
        {
            // A missing file prints the usage text and returns before the registry is touched.
            if (!new FileInfo(szFontFile).Exists)
            {
                Console.WriteLine("Font file not found.\n");
                Usage();
                return;
            }
            RegistryKey reg;
            try
            {
                // Every level is opened writable. A missing level returns null, and the next
                // OpenSubKey call on it throws; that exception and any access failure are caught
                // below. Either way reg is left null and the method does nothing more.
                reg = Registry.LocalMachine.OpenSubKey("Software", true).OpenSubKey("Microsoft", true).OpenSubKey("Windows NT", true).OpenSubKey("CurrentVersion", true).OpenSubKey("Fonts", true);
            }
            catch (Exception ex)
            {
                reg = null;
            }

            if (reg != null)
            {
                // Only the file name goes to AddFontResource and the registry, e.g.
                // "C:\\Temp\\Demo.ttf" gives "Demo.ttf".
                string fileName = GetFileName(ref szFontFile);
                PrivateFontCollection pfc = new PrivateFontCollection();
                bool success = false;
                try
                {
                    // Failures from loading the file or reading Families[0] are not caught here.
                    // The finally block still closes the key and disposes the collection, and the
                    // exception then leaves AddFont.
                    pfc.AddFontFile(szFontFile);
                    string fontName = pfc.Families[0].Name;

                    if (fontName != null)
                    {
                        try
                        {
                            // The resource is added before the registry value is written. If
                            // either step throws, success stays false and no broadcast is sent.
                            NativeMethods.AddFontResource(fileName);
                            reg.SetValue(fontName, fileName);
                            success = true;
                        }
                        catch (Exception ex)
                        {
                            success = false;
                        }
                    }
                }
                finally
                {
                    reg.Close();
                    pfc.Dispose();
                }

                if (success)
                {
                    // The broadcast is sent only after both steps succeed.
                    IntPtr HWND_BROADCAST = new IntPtr(0xffff);
                    const uint WM_FONTCHANGE = 0x1D;
                    NativeMethods.SendMessage(HWND_BROADCAST, (int) WM_FONTCHANGE, 0, IntPtr.Zero);
                }
            }
        }
        private static string GetFileName(ref string fullPath)
        {
            // If there is no backslash, LastIndexOf gives -1, so the whole string is returned; the
            // ref argument is never changed.
            return fullPath.Substring(fullPath.LastIndexOf("\\") + 1);
        }

        public static void Usage()
        {
            Console.WriteLine("FontResource [add|rem] <font>");
            Console.WriteLine("\nAny changes will not persist a reboot - to do so, remove the font entry from the registry.");
        }

        #endregion
        /// <summary>
        /// Maps an application to its window title and its lowercase process name. Any value
        /// not listed, including EposConfig, yields two empty strings.
        /// </summary>
        private static void GetWindowClassName(eApplication eApp, ref string szWindow, ref string szClassName)
        {
            szWindow = "";
            szClassName = "";

            switch (eApp)
            {
                case eApplication.EposApp:
                    szWindow = "Epos Application";
                    szClassName = "poslink";
                    break;
                case eApplication.PosLinkKVAPP:
                    szWindow = "KVMonitor";
                    szClassName = "poslinkkv";
                    break;
                case eApplication.ClockOnOffApp:
                    szWindow = "Time And Attendance";
                    szClassName = "clockonclockoff";
                    break;
                case eApplication.ServerAPP:
                    szWindow = "Epos Server";
                    szClassName = "eposserver";
                    break;
                case eApplication.KVServerApplication:
                    szWindow = "KV Server";
                    szClassName = "kvserver";
                    break;
                case eApplication.KVApplication:
                    szWindow = "KV Application";
                    szClassName = "kvapplication";
                    break;
                case eApplication.KVConnect:
                    szWindow = "KV Connect";
                    szClassName = "kvconnect";
                    break;
                case eApplication.OperaInterface:
                    szWindow = "Access Opera Interface";
                    szClassName = "accessoperainterface";
                    break;
                case eApplication.EFTConnect:
                    szWindow = "eftconnect";
                    szClassName = "eftconnect";
                    break;
                case eApplication.EFTConnectV3:
                    szWindow = "EFTConnect";
                    szClassName = "eftconnectv3";
                    break;
                case eApplication.EposConfig:
                    break;             
            }
        }

        /// <summary>
        /// Sends a command to a specific Window
        /// </summary>
        public static SendMessageResult SendMessageProc(eApplication Application, string szMessage)
        {
            string szWindow = string.Empty;
            string szProcessName = string.Empty;
            GetWindowClassName(Application, ref szWindow, ref szProcessName);

            SendMessageResult SMResult = new SendMessageResult();
            SMResult.bCommOK = false;
            SMResult.iResult = IntPtr.Zero;

            // An empty process name skips the scan and goes straight to the window-title fallback.
            if (szProcessName.Length > 0)
            {
                foreach (Process TmpProg in Process.GetProcesses())
                {
                    // UDF Warning not a problem
                    string szProc;
                    try
                    {
                        // Reading ProcessName can throw, for example when the process has already
                        // exited. Such entries are treated as unnamed and skipped.
                        szProc = TmpProg.ProcessName;
                    }
                    catch(Exception e)
                    { 
                        szProc = string.Empty; 
                    }

                    // Matching is a case-insensitive test of the whole name, so every running
                    // instance of the application gets the message.
                    if (szProc != null && szProc.Length > 0 && szProc.ToLower() == szProcessName.ToLower())
                    {
                        // Send a message over
                        SMResult.iResult = NativeMethods.SendCopyDataMsg(szWindow, szMessage);
                        // The send targets the window title, not the matched process, so with two
                        // running instances the same send is made twice. Results of 0 or below
                        // count as failures. Only "QUIT_APP" then falls back to Kill. bCommOK is
                        // never reset, so one success among several instances is enough.
                        if (SMResult.iResult.ToInt64() < 1)
                        {
                            // Force a close.  
                            if (szMessage == "QUIT_APP")
                            {
                                try
                                {
                                    // A failed kill is ignored and leaves bCommOK as it was.
                                    TmpProg.Kill();
                                    SMResult.bCommOK = true;
                                }
                                catch (Exception exceP)
                                {

                                }
                            }


                        }
                        else
                        {
                            // COMM Success
                            SMResult.bCommOK = true;

                        }


                    }
                    // Every Process object is disposed, whether or not it matched, so no handles
                    // are kept after the loop.
                    TmpProg.Dispose();
                }
            }


            // we can try to regiser using the window as well
            if (!SMResult.bCommOK)
            {
                // Runs when nothing matched, or when every send and kill failed. It overwrites
                // iResult but never sets bCommOK, so callers must inspect iResult to see whether
                // it worked. For EposConfig it is sent with an empty title.
                SMResult.iResult = NativeMethods.SendCopyDataMsg(szWindow, szMessage);
            }



            return SMResult;
        }
        /// <summary>
        /// Kills every process with the application's name. m_iFoundAppCount counts matches,
        /// not successful kills, and m_szErr keeps only the last failure's message.
        /// </summary>
        public static KillAppResult KILLApplication(eApplication Application)
        {
            string szWindow = "";
            string szProccessName = "";
            GetWindowClassName(Application, ref szWindow, ref szProccessName);
            KillAppResult killResult = new KillAppResult();
           
            // Each match is counted before the kill is tried, so failed kills still add to the
            // count.
            killResult.m_iFoundAppCount = 0;
           
            // Applications without a process name are never killed.
            if (szProccessName.Length > 0)
            {
                foreach (Process TmpProg in Process.GetProcesses())
                {
                    // UDF Warning not a problem
                    string szProc;
                    try
                    {
                        szProc = TmpProg.ProcessName;
                    }
                    catch (Exception e)
                    {
                        szProc = string.Empty;
                    }

                    if (szProc != null && szProc.Length > 0 && szProc.ToLower() == szProccessName.ToLower())
                    {
                        killResult.m_iFoundAppCount += 1;
                        // close the sucker out
                        try
                        {
                            // If the process cannot be killed, its error message replaces any
                            // earlier one and the loop goes on to the other processes.
                            TmpProg.Kill();
                        }
                        catch (Exception ex)
                        {
                            killResult.m_szErr = ex.Message;
                        }
                    }
                    // Each Process object is disposed after it is checked, whether or not it was
                    // killed.
                    TmpProg.Dispose();
                }
            }

            return killResult;
        }
        /// <summary>
        /// Returns true if a window with the exact title exists. Otherwise it returns true only if
        /// at least iInstanceCount processes have the application's name.
        /// </summary>
        public static bool WindowOpen(eApplication Application, int iInstanceCount)
        {
            // Returns true if the following window is already open
            string szWindow = "";
            string szProccessName = string.Empty;
            bool bOpen = false;
            int iFoundAppCount = 0;

            GetWindowClassName(Application, ref szWindow, ref szProccessName);
            // The window is looked up by its title alone, as no class name is passed.
            IntPtr hwnd = NativeMethods.FindWindow(null, szWindow);

            if (hwnd.ToInt64() > 0)
            {
                bOpen = true;
            }

            // Only a handle of exactly zero starts the process-count check. A negative handle
            // value sets neither branch, and false is returned.
            if (hwnd.ToInt64() == 0)
            {
                // sometimes teh FindWindow returns incorrectly.
                // what we can do as a back-up is to check the process list to see if the process is running.
                // if it is is, then true.  Else if its not then false  There is a case where the other
                // could open at the same time - so to hell with it.
                foreach (Process TmpProg in Process.GetProcesses())
                {
                    // UDF Warning not a problem
                    string szProc;
                    try
                    {
                        szProc = TmpProg.ProcessName;
                    }
                    catch(Exception e)
                    {
                        szProc = string.Empty;
                    }

                    // EposConfig's empty name matches no process, as unnamed entries are skipped.
                    if (szProc != null && szProc.Length > 0 && szProc.ToLower() == szProccessName.ToLower())
                    {
                        iFoundAppCount += 1;                        
                    }
                    TmpProg.Dispose();
                }

                // Example: iInstanceCount 2 with one matching process gives false, and with two it
                // gives true. An iInstanceCount of 0 or less gives true even when nothing is
                // running, since a count of 0 passes the test.
                if (iFoundAppCount >= iInstanceCount)
                {
                    bOpen = true;
                }



            }



            return bOpen;
        }
    }
}
