/*
 * Decides whether a SQL Server Express instance with the service name MSSQL$SQLEXPRESS is present.
 * isExpressInstalled first asks WMI for that service's SKUNAME and SPLEVEL advanced properties and
 * counts the instance as found only if the SKU text contains "Express Edition" and the service
 * pack level is at least 1. Whenever that test does not succeed, it falls back to
 * IsServiceInstalled, which scans the Windows service list for an exact, case-insensitive name
 * match. Most failures are swallowed and read as "not found".
 */
using System;
using System.Linq;
using System.Management;
using System.ServiceProcess;

namespace ProgUpdate
{
    public static class MyWmiQuery
    {
        /// <summary>
        /// Returns true even for an instance with no service pack, because the service-list
        /// fallback ignores edition and level. A null szException becomes empty; it later receives
        /// only the message of an exception thrown while reading result rows.
        /// </summary>
        public static bool isExpressInstalled(ref string szException)
        {
            if (szException == null)
            {
                szException = string.Empty;
            }

            // The two flags are set by separate rows, one SKUNAME and one SPLEVEL, and both must
            // end up true.
            bool bIsSQLInstalledFilter = false;
            bool bSqlLevelGreaterThan = false;
            bool bIsSQLInstalled = false;

            ManagementObjectCollection queryCollection = null;
            ManagementObjectSearcher mos = null;

            try
            {
                // If building the searcher throws, it becomes null and the whole WMI step is
                // skipped in favour of the fallback.
                mos = new ManagementObjectSearcher(@"root\Microsoft\SqlServer\ComputerManagement",
                    @"select * from SqlServiceAdvancedProperty where SQLServiceType = 1 and ServiceName = 'MSSQL$SQLEXPRESS' and (PropertyName = 'SKUNAME' or PropertyName = 'SPLEVEL')");
            }

            catch (Exception)
            {
                mos = null;
            }

            if (mos != null)
            {
                try
                {
                    queryCollection = mos.Get();
                }

                catch (Exception)
                {
                    queryCollection = null;
                }

                if (queryCollection != null)
                {
                    try
                    {
                        // Iterate through the result collection.
                        foreach (ManagementObject mgmtObj in queryCollection)
                        {
                            // A row with a null ServiceName throws here, which ends the loop
                            // through the outer catch and records that message.
                            if (mgmtObj["ServiceName"].ToString().Equals("MSSQL$SQLEXPRESS"))
                            {
                                switch (mgmtObj["PropertyName"].ToString())
                                {
                                    case "SKUNAME":

                                        try
                                        {
                                            // A null PropertyStrValue throws and leaves this flag
                                            // false.
                                            bIsSQLInstalledFilter = mgmtObj["PropertyStrValue"].ToString().Contains("Express Edition");
                                        }

                                        catch (Exception)
                                        {
                                            bIsSQLInstalledFilter = false;
                                        }

                                        break;

                                    case "SPLEVEL":

                                        try
                                        {
                                            // For example, "2" parses to 2 and gives true, while
                                            // "0" gives false; a null or non-numeric value also
                                            // gives false.
                                            bSqlLevelGreaterThan = int.Parse(mgmtObj["PropertyNumValue"].ToString()) >= 1;
                                        }

                                        catch (Exception)
                                        {
                                            bSqlLevelGreaterThan = false;
                                        }

                                        break;
                                }
                            }
                            mgmtObj.Dispose();
                        }
                    }

                    catch (Exception ex)
                    {
                        szException = ex.Message;
                    }

                    // Flags keep whatever values were read before an exception, so rows processed
                    // before a failure still count.
                    if (bIsSQLInstalledFilter &&
                        bSqlLevelGreaterThan)
                    {
                        //exists -and has service pack 1
                        bIsSQLInstalled = true;
                    }
                    queryCollection.Dispose();
                }

                if (mos != null)
                {
                    mos.Dispose();
                    mos = null;
                }
            }

            // Runs whenever the WMI test failed, including when the searcher or query could not be
            // created.
            if (!bIsSQLInstalled)
            {
                //Better check!
                bIsSQLInstalled = IsServiceInstalled("MSSQL$SQLEXPRESS", false);
            }

            return bIsSQLInstalled;
        }

        /// <summary>
        /// With bLike true a case-insensitive substring match is enough, so "sqlexpress" matches
        /// "MSSQL$SQLEXPRESS"; with false the whole name must match, ignoring case. Any exception
        /// while listing services yields false.
        /// </summary>
        public static bool IsServiceInstalled(string serviceName, bool bLike)
        {
            bool bInstalled = false;

            try
            {
                foreach (ServiceController s in ServiceController.GetServices())
                {
                    if (bLike)
                    {
                        if (s.ServiceName.ToLower().IndexOf(serviceName.ToLower()) > -1)
                        {
                            bInstalled = true;
                        }
                    }

                    else
                    {
                        if (s.ServiceName.ToLower() == serviceName.ToLower())
                        {
                            bInstalled = true;
                        }
                    }

                    if (bInstalled)
                    {
                        // Stops at the first matching service, since one match settles the result.
                        break; // search terminated
                    }
                }
            }

            catch (Exception)
            {

            }

            return bInstalled;
        }
    }
}
