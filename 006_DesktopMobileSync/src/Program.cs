/*
 * Loads the server settings, opens a MySql connection and, from the year connection's string, an
 * MsAccess connection on ClsPubs. It then copies the firm, year and dongle numbers from ClsCommon
 * and calls the product, salesman and party uploads in that order. The exit code is 0 on success;
 * any exception prints its message and returns 1.
 */
using System;

namespace DesktopMobileSync
{
    // Started by the accounting program from its bin folder as: DesktopMobileSync.exe <firm> <year> <dongle>
    static class Program
    {
        [STAThread]
        static int Main()
        {
            try
            {
                ClsCommon.LoadServerSetting();
                ClsPubs._MySqlMainDB = new ClsConnection(ClsCommon.p_ConnectionString, ClsConnection.DBType.MySql);
                ClsCommon.GetConnection(ClsCommon.DBTypeConn.Year);
                // Only the connection string of the year connection is reused, to build the
                // MsAccess ClsConnection on the next line.
                ClsCommon._Connection.Close();
                ClsPubs._YearDB = new ClsConnection(ClsCommon._Connection.ConnectionString, ClsConnection.DBType.MsAccess);
                ClsPubs._FirmNo = Convert.ToInt32(ClsCommon.piFirmNo);
                ClsPubs._YearNo = ClsCommon.piYearNo;
                ClsPubs._DongleID = Convert.ToInt32(ClsCommon.piDongleNo);
                ClsPubs.UploadProduct(true);
                ClsPubs.UploadSalesMan();
                ClsPubs.UploadParty();
                Console.WriteLine("uploaded firm " + ClsPubs._FirmNo + " year " + ClsPubs._YearNo + " dongle " + ClsPubs._DongleID);
                return 0;
            }
            catch (Exception ex)
            {
                Console.WriteLine("error: " + ex.Message);
                return 1;
            }
        }
    }
}
