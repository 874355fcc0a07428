/*
 * Reads a JSON file, deserializes it with Json.NET into the Rootobject → B2b → Inv → Itm → Itm_Det
 * graph, and flattens it into a two-dimensional string grid for COM callers. SaveJson walks the
 * nested arrays and writes one DataTable row per item. Each row repeats its supplier and invoice
 * fields, so the grid stays rectangular. The DataTable is then copied cell by cell into a
 * string[,], which is returned through the IDispatch interface _JsonToTable. An empty path or any
 * exception during reading, parsing or flattening yields null instead of a partial grid.
 */
using System;
using System.IO;
using System.Linq;
using Newtonsoft.Json;
using System.Data.SqlClient;
using System.Data;
using System.Runtime.InteropServices;



namespace ExportJSON
{
    /// <summary>
    /// ClassInterfaceType.None exposes only the members of _JsonToTable to COM. The ProgId lets
    /// late-bound clients create the object by that name.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [ProgId("ExportJSON.JsonToTable")]
    [Guid("F0D8CA6B-3BDC-45E2-93A5-97F5E2918509")]

    public class JsonToTable : _JsonToTable
    {
        /// <summary>
        /// Returns one row per line item with 13 columns. For example, one supplier with two
        /// invoices of three items each, plus a second supplier with one invoice of one item, gives
        /// a 7 × 13 grid.
        /// </summary>
        public string[,] SaveJson(string jsonpath)
        {
            string[,] val;
            try
            {

                // Only the empty string is rejected here. A null path reaches Path.Combine, which
                // throws ArgumentNullException; the catch below then also returns null.
                if (jsonpath == "")
                {
                    return null;
                }
                // A relative path is resolved against the application base directory. If jsonpath
                // is absolute, Path.Combine returns it unchanged.
                string jsonStrings = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, jsonpath));
                // Json.NET matches JSON keys to the lower-case property names of the classes
                // below. A missing b2b, inv or itms array stays null, so its Length access throws
                // and the method returns null.
                Rootobject obj = JsonConvert.DeserializeObject<Rootobject>(jsonStrings);

                // Columns are added without a type, so they hold strings. Their order fixes the
                // column order of the returned grid.
                DataTable dtflat = new DataTable();
                dtflat.Columns.Add("ColPrGSTIN");
                dtflat.Columns.Add("ColInvNo");
                dtflat.Columns.Add("ColInvDate");
                dtflat.Columns.Add("ColInvAmt");
                dtflat.Columns.Add("ColPlaceOfSupply");
                dtflat.Columns.Add("ColIsRevCharge");
                dtflat.Columns.Add("ColInvType");
                dtflat.Columns.Add("ColRateOfTax");
                dtflat.Columns.Add("ColTaxableValue");
                dtflat.Columns.Add("ColIGST");
                dtflat.Columns.Add("ColCGST");
                dtflat.Columns.Add("ColSGST");
                dtflat.Columns.Add("ColCess");
                // An invoice whose itms array is empty adds no rows, so it does not appear in the
                // output at all.
                for (int i = 0; i < obj.b2b.Length; i++)
                {
                    string ctin = obj.b2b[i].ctin.ToString();
                    for (int j = 0; j < obj.b2b[i].inv.Length; j++)
                    {
                        string inum = obj.b2b[i].inv[j].inum.ToString();
                        string idt = obj.b2b[i].inv[j].idt.ToString();
                        // ToString formats val using the current culture.
                        string val1 = obj.b2b[i].inv[j].val.ToString();
                        string pos = obj.b2b[i].inv[j].pos.ToString();
                        string rchrg = obj.b2b[i].inv[j].rchrg.ToString();
                        string inv_typ = obj.b2b[i].inv[j].inv_typ.ToString();
                        for (int k = 0; k < obj.b2b[i].inv[j].itms.Length; k++)
                        {
                            // A null itm_det, or a null string field such as ctin or inum, throws
                            // on ToString. That makes the whole call return null rather than skip
                            // the item.
                            string rt = obj.b2b[i].inv[j].itms[k].itm_det.rt.ToString();
                            string txval = obj.b2b[i].inv[j].itms[k].itm_det.txval.ToString();
                            string camt = obj.b2b[i].inv[j].itms[k].itm_det.camt.ToString();
                            string samt = obj.b2b[i].inv[j].itms[k].itm_det.samt.ToString();
                            string iamt = obj.b2b[i].inv[j].itms[k].itm_det.iamt.ToString();
                            string csamt = obj.b2b[i].inv[j].itms[k].itm_det.csamt.ToString();
                            // The argument order must match the column order above. iamt goes to
                            // ColIGST, camt to ColCGST and samt to ColSGST, which is not the order
                            // the variables are declared in.
                            dtflat.Rows.Add(ctin, inum, idt, val1, pos, rchrg, inv_typ, rt, txval, iamt, camt, samt, csamt);
                        }
                    }
                }
                // When there are no items the result is a 0 × 13 array, not null.
                val = new string[dtflat.Rows.Count, dtflat.Columns.Count];
                for (int i = 0; i < dtflat.Rows.Count; i++)
                {
                    for (int j = 0; j < dtflat.Columns.Count; j++)
                    {
                        val[i, j] = dtflat.Rows[i][j].ToString();
                    }
                }
            }
            catch (Exception)
            {
                // Any failure is reported only as null, so callers cannot tell a missing file from
                // malformed JSON.
                return null;
            }
            return val;
        }
    }

    /// <summary>
    /// Top-level JSON object. Only b2b is read by SaveJson; gstin and fp are deserialized but not
    /// placed in the grid.
    /// </summary>
    public class Rootobject
    {
        private string _gstin;
        private string _fp;
        private B2b[] _b2b;

        public string gstin
        {
            get { return _gstin; }
            set { _gstin = value; }
        }
        public string fp
        {
            get { return _fp; }
            set { _fp = value; }
        }
        public B2b[] b2b
        {
            get { return _b2b; }
            set { _b2b = value; }
        }
    }

    /// <summary>
    /// One supplier entry. Its ctin becomes the first column of every item row under it, and cfs is
    /// not read.
    /// </summary>
    public class B2b
    {
        private string _ctin;
        private string _cfs;
        private Inv[] _inv;

        public string ctin
        {
            get { return _ctin; }
            set { _ctin = value; }
        }
        public string cfs
        {
            get { return _cfs; }
            set { _cfs = value; }
        }
        public Inv[] inv
        {
            get { return _inv; }
            set { _inv = value; }
        }
    }

    /// <summary>
    /// One invoice. SaveJson uses inum, idt, val, pos, rchrg and inv_typ, copied onto each of the
    /// invoice's item rows. flag, updby, cflag and chksum are not read.
    /// </summary>
    public class Inv
    {
        private Itm[] _itms;
        private decimal _val;
        private string _inv_typ;
        private string _flag;
        private string _pos;
        private string _updby;
        private string _idt;
        private string _rchrg;
        private string _cflag;
        private string _inum;
        private string _chksum;

        public Itm[] itms
        {
            get { return _itms; }
            set { _itms = value; }
        }
        public decimal val
        {
            get { return _val; }
            set { _val = value; }
        }
        public string inv_typ
        {
            get { return _inv_typ; }
            set { _inv_typ = value; }
        }
        public string flag
        {
            get { return _flag; }
            set { _flag = value; }
        }
        public string pos
        {
            get { return _pos; }
            set { _pos = value; }
        }
        public string updby
        {
            get { return _updby; }
            set { _updby = value; }
        }
        public string idt
        {
            get { return _idt; }
            set { _idt = value; }
        }
        public string rchrg
        {
            get { return _rchrg; }
            set { _rchrg = value; }
        }
        public string cflag
        {
            get { return _cflag; }
            set { _cflag = value; }
        }
        public string inum
        {
            get { return _inum; }
            set { _inum = value; }
        }
        public string chksum
        {
            get { return _chksum; }
            set { _chksum = value; }
        }
    }

    /// <summary>
    /// Wraps one line item. Only itm_det is read; num and itc are deserialized but unused.
    /// </summary>
    public class Itm
    {
        private int _num;
        private Itc _itc;
        private Itm_Det _itm_det;

        public int num
        {
            get { return _num; }
            set { _num = value; }
        }
        public Itc itc
        {
            get { return _itc; }
            set { _itc = value; }
        }
        public Itm_Det itm_det
        {
            get { return _itm_det; }
            set { _itm_det = value; }
        }
    }

    public class Itc
    {
        private int _tx_cs;
        private string _elg;
        private float _tx_c;
        private float _tx_s;
        private int _tx_i;

        public int tx_cs
        {
            get { return _tx_cs; }
            set { _tx_cs = value; }
        }
        public string elg
        {
            get { return _elg; }
            set { _elg = value; }
        }
        public float tx_c
        {
            get { return _tx_c; }
            set { _tx_c = value; }
        }
        public float tx_s
        {
            get { return _tx_s; }
            set { _tx_s = value; }
        }
        public int tx_i
        {
            get { return _tx_i; }
            set { _tx_i = value; }
        }
    }

    /// <summary>
    /// Holds the per-item amounts as decimal, so JSON numbers are parsed without binary
    /// floating-point rounding before they are formatted as strings.
    /// </summary>
    public class Itm_Det
    {
        private decimal _samt;
        private decimal _csamt;
        private decimal _rt;
        private decimal _txval;
        private decimal _camt;
        private decimal _iamt;

        public decimal samt
        {
            get { return _samt; }
            set { _samt = value; }
        }
        public decimal csamt
        {
            get { return _csamt; }
            set { _csamt = value; }
        }
        public decimal rt
        {
            get { return _rt; }
            set { _rt = value; }
        }
        public decimal txval
        {
            get { return _txval; }
            set { _txval = value; }
        }
        public decimal camt
        {
            get { return _camt; }
            set { _camt = value; }
        }
        public decimal iamt
        {
            get { return _iamt; }
            set { _iamt = value; }
        }
    }

    /// <summary>
    /// IDispatch-only interface, so callers bind by name. DispId 1 gives SaveJson a fixed dispatch
    /// id, and the string[,] result reaches them as a two-dimensional SAFEARRAY of strings.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("8FFC03F8-A782-44F7-8AC5-32463A424734")]
    public interface _JsonToTable
    {
        [DispId(1)]
        string[,] SaveJson(string jsonpath);
    }
}
