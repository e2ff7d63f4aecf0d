/*
 * Declares the shared data types for a desktop-side API over a SQL CE database. Two structs use
 * sequential Unicode layout with fixed-size inline strings for native interop. Plain structs carry
 * file, flash storage, column and rowset details. Enums name command codes, column flags and
 * statuses, seek options, HRESULT values and connection outcomes, and delegates follow the
 * (sender, e) event pattern for row loading, row updates and table copying. There are no methods
 * and no shared state, so nothing here depends on call order.
 */
namespace Dallerex.DesktopSqlCe {
    using System;
    using System.Windows.Forms;
    using System.Net.Sockets;
    using System.IO;
    using System.Data.SqlClient;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Sequential layout with CharSet.Unicode makes the marshaler lay fields out in declaration
    /// order, with strings as inline UTF-16 buffers. Reordering, retyping or resizing any field
    /// changes the native layout.
    /// </summary>
    [StructLayoutAttribute(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
    internal struct ALTERIDENTITY {
        
        /// <summary>
        /// Plain 32-bit integer, marshaled as four bytes ahead of the first string buffer.
        /// </summary>
        public int iIndex;
        
        public int nType;
        
        /// <summary>
        /// ByValTStr with SizeConst 129 reserves 129 UTF-16 characters inline, including the
        /// terminator, so the struct's size is fixed whatever string is assigned.
        /// </summary>
        [MarshalAsAttribute(UnmanagedType.ByValTStr, SizeConst=129)]
        public string strTableName;
        
        /// <summary>
        /// Same fixed 129-character inline buffer as the table name, placed directly after it.
        /// </summary>
        [MarshalAsAttribute(UnmanagedType.ByValTStr, SizeConst=129)]
        public string strColumnName;
        
        /// <summary>
        /// Paired with nIncr. Both are 32-bit ints placed after the two string buffers, so their
        /// native offsets depend on the buffer sizes above.
        /// </summary>
        public int nSeed;
        
        public int nIncr;
    }
    
    /// <summary>
    /// Holds no strings, so it blits directly. dbStatus shares ColumnStatus's uint base type and
    /// converts to it by a plain cast.
    /// </summary>
    public struct COLUMNDATA {
        
        /// <summary>
        /// Compare this against ColumnStatus values for equality, for example
        /// (ColumnStatus)dbStatus == ColumnStatus.IsNull for 3, since those values are not bit
        /// flags.
        /// </summary>
        public uint dbStatus;
        
        public int nLength;
        
        /// <summary>
        /// Unsigned offset, so it cannot be negative. Assigning a negative int needs an explicit
        /// cast, which wraps the value.
        /// </summary>
        public uint nOffset;
    }
    
    /// <summary>
    /// m_dwAttr is a uint like FileAttribute's base type, so attribute bits combine by OR. For
    /// example, ReadOnly | Archive gives 1 | 32 = 33, and testing (m_dwAttr &amp;
    /// (uint)FileAttribute.Directory) != 0 detects a directory.
    /// </summary>
    public struct CeFileInfo {
        
        public string m_strFileName;
        
        public System.DateTime m_dtLastWrite;
        
        public uint m_dwAttr;
        
        /// <summary>
        /// ulong holds sizes above 4 GB without overflow, unlike a uint.
        /// </summary>
        public ulong m_ulFileSize;
    }

    /// <summary>
    /// All three byte counts are signed 64-bit values, so they compare and subtract as longs
    /// without casts.
    /// </summary>
    public struct CeFlashInfo {
        
        public string m_strFlashPath;
        
        public long m_nFreeCallerBytes;
        
        public long m_nTotalBytes;
        
        public long m_nTotalFreeBytes;
    }

    /// <summary>
    /// Backed by short rather than int, so it stores in two bytes when kept in a struct or
    /// marshaled.
    /// </summary>
    public enum Collation : short {
        
        ASC = 1,
        
        DESC = 2,
    }

    /// <summary>
    /// Lacks FlagsAttribute, yet each member is a distinct power of two (4, 16, 32, 64, 128, 512,
    /// 32768), so values combine by OR. IsFixedLength | IsKey gives 32784, and its ToString prints
    /// "32784" because no Flags attribute is present.
    /// </summary>
    public enum ColumnFlags : uint {
        
        Write = 4,
        
        IsFixedLength = 16,
        
        IsNullable = 32,
        
        MayBeNull = 64,
        
        IsLong = 128,
        
        IsRowVersion = 512,
        
        IsKey = 32768,
    }

    /// <summary>
    /// These are plain codes rather than bits. 3 and 13 share bits with each other, so test them
    /// with equality, not with a mask.
    /// </summary>
    public enum ColumnStatus : uint {
        
        Ok = 0,
        
        IsNull = 3,
        
        Default = 13,
    }

    /// <summary>
    /// Values are explicit and sit in ranges: 0–1 for control, 10–12 for outcomes and progress,
    /// 20–31 for error queries, 520s for schema, 600s for transactions, 1002 for row changes and
    /// 9005–9006 for flash browsing. Several requests sit one below the value named as their
    /// result, as with GetSqlError 20 and SqlError 21, or BrowseFlash 9005 and FlashList 9006.
    /// </summary>
    public enum CommandCode {
        
        Quit = 0,
        
        Error = 1,
        
        Ok = 10,
        
        Fail = 11,
        
        Progress = 12,
        
        GetSqlError = 20,
        
        SqlError = 21,
        
        GetOleDbError = 30,
        
        OleDbError = 31,
        
        SchemaGetTables = 520,
        
        SchemaTableList = 521,
        
        /// <summary>
        /// 522 has no member, so casting 522 to CommandCode yields an unnamed value for which
        /// Enum.IsDefined returns false.
        /// </summary>
        SchemaTableInfo = 523,
        
        BeginTransaction = 600,
        
        Commit = 601,
        
        Rollback = 602,
        
        ChangedRow = 1002,
        
        BrowseFlash = 9005,
        
        FlashList = 9006,
    }

    public enum CommandReturns {
        
        Data = 0,
        
        Nothing = 1,
    }

    /// <summary>
    /// FlagsAttribute plus power-of-two values let options combine. FirstEqual | After is 9, and
    /// its ToString gives "FirstEqual, After".
    /// </summary>
    [FlagsAttribute()]
    public enum DbSeekOptions {
        
        FirstEqual = 1,
        
        LastEqual = 2,
        
        AfterEqual = 4,
        
        After = 8,
        
        BeforeEqual = 16,
        
        Before = 32,
    }

    /// <summary>
    /// No FlagsAttribute, but the members are single bits (1, 2, 16, 32, 128), matching how
    /// m_dwAttr in CeFileInfo is tested by mask.
    /// </summary>
    public enum FileAttribute : uint {
        
        ReadOnly = 1,
        
        Hidden = 2,
        
        Directory = 16,
        
        Archive = 32,
        
        Normal = 128,
    }

    /// <summary>
    /// These are 32-bit HRESULT values. Every failure code is negative because its sign bit is set,
    /// while S_OK and the DB_S_ codes are zero or positive. A check of hr &lt; 0 therefore
    /// separates failure from success, whatever the specific code.
    /// </summary>
    public enum HR {
        
        S_OK = 0,
        
        S_ERROR = 1,
        
        E_NOTIMPL = -2147467263,
        
        E_OUTOFMEMORY = -2147024882,
        
        E_INVALIDARG = -2147024809,
        
        E_NOINTERFACE = -2147467262,
        
        E_POINTER = -2147467261,
        
        E_HANDLE = -2147024890,
        
        E_ABORT = -2147467260,
        
        E_FAIL = -2147467259,
        
        E_ACCESSDENIED = -2147024891,
        
        E_PENDING = -2147483638,
        
        CO_E_INIT_TLS = -2147467258,
        
        /// <summary>
        /// The DB_E_ members mostly run upward by one from -2147217920. The members near the end of
        /// the failure codes are listed out of numeric order, which has no effect because each
        /// value is assigned explicitly.
        /// </summary>
        DB_E_BADACCESSORHANDLE = -2147217920,
        
        DB_E_ROWLIMITEXCEEDED = -2147217919,
        
        DB_E_READONLYACCESSOR = -2147217918,
        
        DB_E_SCHEMAVIOLATION = -2147217917,
        
        DB_E_BADROWHANDLE = -2147217916,
        
        DB_E_OBJECTOPEN = -2147217915,
        
        DB_E_BADCHAPTER = -2147217914,
        
        DB_E_CANTCONVERTVALUE = -2147217913,
        
        DB_E_BADBINDINFO = -2147217912,
        
        DB_SEC_E_PERMISSIONDENIED = -2147217911,
        
        DB_E_NOTAREFERENCECOLUMN = -2147217910,
        
        DB_E_LIMITREJECTED = -2147217909,
        
        DB_E_NOCOMMAND = -2147217908,
        
        DB_E_COSTLIMIT = -2147217907,
        
        DB_E_BADBOOKMARK = -2147217906,
        
        DB_E_BADLOCKMODE = -2147217905,
        
        DB_E_PARAMNOTOPTIONAL = -2147217904,
        
        DB_E_BADCOLUMNID = -2147217903,
        
        DB_E_BADRATIO = -2147217902,
        
        DB_E_BADVALUES = -2147217901,
        
        DB_E_ERRORSINCOMMAND = -2147217900,
        
        DB_E_CANTCANCEL = -2147217899,
        
        DB_E_DIALECTNOTSUPPORTED = -2147217898,
        
        DB_E_DUPLICATEDATASOURCE = -2147217897,
        
        DB_E_CANNOTRESTART = -2147217896,
        
        DB_E_NOTFOUND = -2147217895,
        
        DB_E_CANNOTFREE = -2147217894,
        
        DB_E_NEWLYINSERTED = -2147217893,
        
        DB_E_GOALREJECTED = -2147217892,
        
        DB_E_UNSUPPORTEDCONVERSION = -2147217891,
        
        DB_E_BADSTARTPOSITION = -2147217890,
        
        DB_E_NOQUERY = -2147217889,
        
        DB_E_NOTREENTRANT = -2147217888,
        
        DB_E_ERRORSOCCURRED = -2147217887,
        
        DB_E_NOAGGREGATION = -2147217886,
        
        DB_E_DELETEDROW = -2147217885,
        
        DB_E_CANTFETCHBACKWARDS = -2147217884,
        
        DB_E_ROWSNOTRELEASED = -2147217883,
        
        DB_E_BADSTORAGEFLAG = -2147217882,
        
        DB_E_BADCOMPAREOP = -2147217881,
        
        DB_E_BADSTATUSVALUE = -2147217880,
        
        DB_E_CANTSCROLLBACKWARDS = -2147217879,
        
        DB_E_BADREGIONHANDLE = -2147217878,
        
        DB_E_NONCONTIGUOUSRANGE = -2147217877,
        
        DB_E_INVALIDTRANSITION = -2147217876,
        
        DB_E_NOTASUBREGION = -2147217875,
        
        DB_E_MULTIPLESTATEMENTS = -2147217874,
        
        DB_E_INTEGRITYVIOLATION = -2147217873,
        
        DB_E_BADTYPENAME = -2147217872,
        
        DB_E_ABORTLIMITREACHED = -2147217871,
        
        DB_E_ROWSETINCOMMAND = -2147217870,
        
        DB_E_CANTTRANSLATE = -2147217869,
        
        DB_E_DUPLICATEINDEXID = -2147217868,
        
        DB_E_NOINDEX = -2147217867,
        
        DB_E_INDEXINUSE = -2147217866,
        
        DB_E_NOTABLE = -2147217865,
        
        DB_E_CONCURRENCYVIOLATION = -2147217864,
        
        DB_E_BADCOPY = -2147217863,
        
        DB_E_BADPRECISION = -2147217862,
        
        DB_E_BADSCALE = -2147217861,
        
        DB_E_BADTABLEID = -2147217860,
        
        DB_E_BADTYPE = -2147217859,
        
        DB_E_DUPLICATECOLUMNID = -2147217858,
        
        DB_E_DUPLICATETABLEID = -2147217857,
        
        DB_E_TABLEINUSE = -2147217856,
        
        DB_E_NOLOCALE = -2147217855,
        
        DB_E_BADRECORDNUM = -2147217854,
        
        DB_E_BOOKMARKSKIPPED = -2147217853,
        
        DB_E_BADPROPERTYVALUE = -2147217852,
        
        DB_E_INVALID = -2147217851,
        
        DB_E_BADACCESSORFLAGS = -2147217850,
        
        DB_E_BADSTORAGEFLAGS = -2147217849,
        
        DB_E_BYREFACCESSORNOTSUPPORTED = -2147217848,
        
        DB_E_NULLACCESSORNOTSUPPORTED = -2147217847,
        
        DB_E_NOTPREPARED = -2147217846,
        
        DB_E_BADACCESSORTYPE = -2147217845,
        
        DB_E_WRITEONLYACCESSOR = -2147217844,
        
        DB_SEC_E_AUTH_FAILED = -2147217843,
        
        DB_E_CANCELED = -2147217842,
        
        DB_E_CHAPTERNOTRELEASED = -2147217841,
        
        DB_E_BADSOURCEHANDLE = -2147217840,
        
        DB_E_PARAMUNAVAILABLE = -2147217839,
        
        DB_E_ALREADYINITIALIZED = -2147217838,
        
        DB_E_NOTSUPPORTED = -2147217837,
        
        DB_E_MAXPENDCHANGESEXCEEDED = -2147217836,
        
        DB_E_BADORDINAL = -2147217835,
        
        DB_E_PENDINGCHANGES = -2147217834,
        
        DB_E_DATAOVERFLOW = -2147217833,
        
        DB_E_BADHRESULT = -2147217832,
        
        DB_E_BADLOOKUPID = -2147217831,
        
        DB_E_BADDYNAMICERRORID = -2147217830,
        
        DB_E_PENDINGINSERT = -2147217829,
        
        DB_E_BADCONVERTFLAG = -2147217828,
        
        DB_E_BADPARAMETERNAME = -2147217827,
        
        DB_E_MULTIPLESTORAGE = -2147217826,
        
        DB_E_CANTFILTER = -2147217825,
        
        DB_E_CANTORDER = -2147217824,
        
        MD_E_BADTUPLE = -2147217823,
        
        MD_E_BADCOORDINATE = -2147217822,
        
        MD_E_INVALIDAXIS = -2147217821,
        
        MD_E_INVALIDCELLRANGE = -2147217820,
        
        DB_E_NOCOLUMN = -2147217819,
        
        DB_E_COMMANDNOTPERSISTED = -2147217817,
        
        DB_E_DUPLICATEID = -2147217816,
        
        DB_E_OBJECTCREATIONLIMITREACHED = -2147217815,
        
        DB_E_BADINDEXID = -2147217806,
        
        DB_E_BADINITSTRING = -2147217805,
        
        DB_E_NOPROVIDERSREGISTERED = -2147217804,
        
        DB_E_MISMATCHEDPROVIDER = -2147217803,
        
        DB_E_BADCOMMANDID = -2147217802,
        
        SEC_E_BADTRUSTEEID = -2147217814,
        
        SEC_E_NOTRUSTEEID = -2147217813,
        
        SEC_E_NOMEMBERSHIPSUPPORT = -2147217812,
        
        SEC_E_INVALIDOBJECT = -2147217811,
        
        SEC_E_NOOWNER = -2147217810,
        
        SEC_E_INVALIDACCESSENTRYLIST = -2147217809,
        
        SEC_E_INVALIDOWNER = -2147217808,
        
        SEC_E_INVALIDACCESSENTRY = -2147217807,
        
        DB_E_BADCONSTRAINTTYPE = -2147217801,
        
        DB_E_BADCONSTRAINTFORM = -2147217800,
        
        DB_E_BADDEFERRABILITY = -2147217799,
        
        DB_E_BADMATCHTYPE = -2147217792,
        
        DB_E_BADUPDATEDELETERULE = -2147217782,
        
        DB_E_BADCONSTRAINTID = -2147217781,
        
        DB_E_BADCOMMANDFLAGS = -2147217780,
        
        DB_E_OBJECTMISMATCH = -2147217779,
        
        DB_E_NOSOURCEOBJECT = -2147217775,
        
        DB_E_RESOURCELOCKED = -2147217774,
        
        DB_E_NOTCOLLECTION = -2147217773,
        
        DB_E_READONLY = -2147217772,
        
        DB_E_ASYNCNOTSUPPORTED = -2147217771,
        
        DB_E_CANNOTCONNECT = -2147217770,
        
        DB_E_TIMEOUT = -2147217769,
        
        DB_E_RESOURCEEXISTS = -2147217768,
        
        DB_E_RESOURCEOUTOFSCOPE = -2147217778,
        
        DB_E_DROPRESTRICTED = -2147217776,
        
        DB_E_DUPLICATECONSTRAINTID = -2147217767,
        
        DB_E_OUTOFSPACE = -2147217766,
        
        DB_SEC_E_SAFEMODE_DENIED = -2147217765,
        
        DB_E_NOSTATISTIC = -2147217764,
        
        DB_E_ALTERRESTRICTED = -2147217763,
        
        DB_E_RESOURCENOTSUPPORTED = -2147217762,
        
        DB_E_NOCONSTRAINT = -2147217761,
        
        DB_E_COLUMNUNAVAILABLE = -2147217760,
        
        /// <summary>
        /// DB_S_ codes are positive, so they count as success under the sign test while still
        /// carrying extra detail that a caller can compare against by name.
        /// </summary>
        DB_S_ROWLIMITEXCEEDED = 265920,
        
        DB_S_COLUMNTYPEMISMATCH = 265921,
        
        DB_S_TYPEINFOOVERRIDDEN = 265922,
        
        DB_S_BOOKMARKSKIPPED = 265923,
        
        DB_S_NONEXTROWSET = 265925,
        
        DB_S_ENDOFROWSET = 265926,
        
        DB_S_COMMANDREEXECUTED = 265927,
        
        DB_S_BUFFERFULL = 265928,
        
        DB_S_NORESULT = 265929,
        
        DB_S_CANTRELEASE = 265930,
        
        DB_S_GOALCHANGED = 265931,
        
        DB_S_UNWANTEDOPERATION = 265932,
        
        DB_S_DIALECTIGNORED = 265933,
        
        DB_S_UNWANTEDPHASE = 265934,
        
        DB_S_UNWANTEDREASON = 265935,
        
        DB_S_ASYNCHRONOUS = 265936,
        
        DB_S_COLUMNSCHANGED = 265937,
        
        DB_S_ERRORSRETURNED = 265938,
        
        DB_S_BADROWHANDLE = 265939,
        
        DB_S_DELETEDROW = 265940,
        
        DB_S_TOOMANYCHANGES = 265941,
        
        DB_S_STOPLIMITREACHED = 265942,
        
        DB_S_LOCKUPGRADED = 265944,
        
        DB_S_PROPERTIESCHANGED = 265945,
        
        DB_S_ERRORSOCCURRED = 265946,
        
        DB_S_PARAMUNAVAILABLE = 265947,
        
        DB_S_MULTIPLECHANGES = 265948,
        
        /// <summary>
        /// Listed after larger values, but its explicit 265943 sits numerically between
        /// DB_S_STOPLIMITREACHED and DB_S_LOCKUPGRADED. Source order does not affect comparisons.
        /// </summary>
        DB_S_NOTSINGLETON = 265943,
        
        DB_S_NOROWSPECIFICCOLUMNS = 265949,
    }

    /// <summary>
    /// Ok is zero and every other member is negative, so status &lt; 0 signals failure. The members
    /// fall in ranges: -1 to -9 general, -100s TCP/IP and -200s DLL loading. -202 is not defined.
    /// </summary>
    public enum PipeStatus : int {
        
        Ok = 0,
        
        InvalidLicense = -1,
        
        AlreadyConnected = -2,
        
        RapiInitFailed = -3,
        
        RapiTimeout = -4,
        
        RapiInvokeFailed = -5,
        
        OutOfMemory = -6,
        
        StartFailed = -7,
        
        InstallFailed = -8,
        
        InvalidPointer = -9,
        
        TcpIpInitializeFail = -100,
        
        TcpIpConnectFail = -101,
        
        TcpIpGetHostFail = -102,
        
        DllNotFound = -200,
        
        DllEntryPoint = -201,
        
        DllInitFailed = -203,
    }

    /// <summary>
    /// hr is a raw int. Cast it to HR to compare with a named code, for example (HR)info.hr ==
    /// HR.DB_E_NOTABLE.
    /// </summary>
    public struct RowsetInfo {
        
        public int hr;
        
        public int iIndex;
        
        public int nType;
        
        public int nColumns;
        
        public int nIndexColumns;
        
        public int nRows;
    }
    
    /// <summary>
    /// Same sequential Unicode layout as ALTERIDENTITY. The two 129-character inline name buffers
    /// come first and the two int column positions follow, so the native layout fixes the field
    /// order.
    /// </summary>
    [StructLayoutAttribute(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
    internal struct SCHColumnMap {
        
        [MarshalAsAttribute(UnmanagedType.ByValTStr, SizeConst=129)]
        public string strColumnSrc;
        
        [MarshalAsAttribute(UnmanagedType.ByValTStr, SizeConst=129)]
        public string strColumnTgt;
        
        public int iColumnSrc;
        
        public int iColumnTgt;
    }
    
    /// <summary>
    /// C# structs default to sequential layout even without the attribute. When marshaled, each
    /// bool becomes a 4-byte Win32 BOOL by default, not a single byte, which sets the native size
    /// of the four flags.
    /// </summary>
    internal struct SQLCOMMAND {
        
        public bool bImmediate;
        
        public bool bRowset;
        
        public bool bPrepare;
        
        public bool bHasText;
        
        public int iIndex;
    }

    /// <summary>
    /// Zero is Row, so a default-initialized field or variable of this type selects Row mode.
    /// </summary>
    public enum SqlCeDataReaderMode {
        
        Row = 0,
        
        Bulk = 1,
    }

    /// <summary>
    /// Async is zero and so is the default value for this type.
    /// </summary>
    public enum SqlCeReportError {
        
        Async = 0,
        
        Sync = 1,
    }

    /// <summary>
    /// Uses the standard (sender, e) event signature, so handlers can be attached to events
    /// declared with this delegate type.
    /// </summary>
    public delegate void SqlCeRowLoadedEventHandler(object sender, SqlCeRowLoadedEventArgs e);

    public delegate void SqlCeRowUpdatedEventHandler(object sender, SqlCeRowUpdatedEventArgs e);

    public delegate void SqlCeRowUpdatingEventHandler(object sender, SqlCeRowUpdatingEventArgs e);

    /// <summary>
    /// RoundTrip is zero and therefore the default value for this type.
    /// </summary>
    public enum SqlCeTableAdapterUpdateMode {
        
        RoundTrip = 0,
        
        DeviceOnly = 1,
    }

    public delegate void SqlCeTableCopyEventHandler(object sender, SqlCeTableCopyEventArgs e);

    /// <summary>
    /// Done is zero, so a default TableCopyStatus reads as Done rather than Progress or Error.
    /// </summary>
    public enum TableCopyStatus {
        
        Done = 0,
        
        Error = 1,
        
        Progress = 2,
    }
}
