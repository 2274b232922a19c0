using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;

namespace MySQLMobileNET
{
    /// <summary>
    /// Custom exception for the MySQL Mobile library.
    /// </summary>
    public class MySQLMobileException : Exception
    {
        /// <summary>
        /// Create a new MySQL Mobile exception.
        /// </summary>
        /// <param name="message">Detailed message.</param>
        public MySQLMobileException(string message)
            : base(message)
        {
        }
        
    }

    /// <summary>
    /// Exposes C++ functions in the MySQL .NET Mobile library.
    /// </summary>
    public class MySQLMobile
    {
        /// <summary>
        /// Code page to encode strings with.
        /// </summary>
        private int codePage = 437;

        /// <summary>
        /// Byte array to store field names.
        /// </summary>
        private byte[] fieldNameBuffer = new byte[1024];

        /// <summary>
        /// Byte array to store errors.
        /// </summary>
        private byte[] errorBytes = new byte[1024];
        
        /// <summary>
        /// Byte array to store server messages.
        /// </summary>
        private byte[] msgBytes = new byte[1024];

        /// <summary>
        /// Used to store field data.
        /// </summary>
        private int bufferSize = 8192;

        /// <summary>
        /// Enables or disables the use of compression protocol.
        /// </summary>
        /// <param name="enable">Enables compression when true.</param>
        public void EnableCompression(bool enable)
        {
            // The native function takes an int flag, so the bool is mapped to 1 or 0.
            int intEnable = (enable) ? 1 : 0;

            try
            {
                DllWrapper.mysql_enable_compression(intEnable);
            }
            catch (Exception ex)
            {
                // Native call failures, such as a missing DLL or entry point, are rethrown as
                // MySQLMobileException with the same message.
                throw new MySQLMobileException(ex.Message);
            }
        }

        /// <summary>
        /// Sets the buffer size used to store data collected from
        /// the mysql_get_data function.
        /// </summary>
        /// <param name="size">Size of the buffer to use.</param>
        public void SetBufferSize(int size)
        {
            // Zero or negative sizes are rejected because GetSingleRecord allocates an array of
            // exactly this size.
            if (size <= 0)
                throw new MySQLMobileException("Buffer size should be at least 1 byte.");

            this.bufferSize = size;
        }

        /// <summary>
        /// Connect to a MySQL Server instance.
        /// </summary>
        /// <param name="host">Hostname or IP of the server.</param>
        /// <param name="port">The port to connect on.</param>
        /// <param name="username">Username to login with.</param>
        /// <param name="password">Password to login with.</param>
        public void Connect(string host, int port, string username, string password)
        {
            // An empty host is rejected before any native call. An empty username or password is
            // still passed through; only null is refused.
            if (host == null || host == String.Empty)
                throw new MySQLMobileException("host should be non-null and non-empty.");

            // The accepted range is inclusive at both ends, matching the message text.
            if (port < 0 || port > 65535)
                throw new MySQLMobileException("port should be between 0 and 65535.");

            if (username == null)
                throw new MySQLMobileException("username should be non-null.");

            if (password == null)
                throw new MySQLMobileException("password should be non-null.");

            int ret = -1;

            try
            {
                ret = DllWrapper.mysql_connect_DOTNET(host, port,
                    username, password);
            }
            catch (Exception ex)
            {
                throw new MySQLMobileException(ex.Message);
            }

            // A nonzero return is treated as an error code and is turned into text by the native
            // error lookup.
            if (ret != 0)
                throw new MySQLMobileException(this.GetLastError(ret));
        }
        
        /// <summary>
        /// Disconnect from the current MySQL Server instance.
        /// </summary>
        public void Disconnect()
        {
            int ret = -1;

            try
            {
                ret = DllWrapper.mysql_disconnect();
            }
            catch (Exception ex)
            {
                throw new MySQLMobileException(ex.Message);
            }

            // The same nonzero-means-error convention applies as in Connect.
            if (ret != 0)
                throw new MySQLMobileException(this.GetLastError(ret));
        }

        /// <summary>
        /// Selects the database for the current connection.
        /// </summary>
        /// <param name="databaseName">Name of the database to select.</param>
        public void SelectDB(string databaseName)
        {
            if (databaseName == null || databaseName == String.Empty)
                throw new MySQLMobileException("databaseName should be non-null and non-empty.");
                
            int ret = -1;

            try
            {
                ret = DllWrapper.mysql_select_db_DOTNET(databaseName);
            }
            catch (Exception ex)
            {
                throw new MySQLMobileException(ex.Message);
            }

            // A nonzero code is resolved to a message through GetLastError before throwing.
            if (ret != 0)
                throw new MySQLMobileException(this.GetLastError(ret));
        }

        /// <summary>
        /// Executes a SQL statement on the MySQL Server.
        /// </summary>
        /// <param name="queryString">SQL statement to be executed.</param>
        public void ExecuteQuery(string queryString)
        {
            if (queryString == null || queryString == String.Empty)
                throw new MySQLMobileException("queryString should be non-null and non-empty.");

            int ret = -1;

            try
            {
                ret = DllWrapper.mysql_execute_query_DOTNET(queryString);
            }
            catch (Exception ex)
            {
                throw new MySQLMobileException(ex.Message);
            }

            // A nonzero result from the query call is reported as an exception carrying the native
            // error text.
            if (ret != 0)
                throw new MySQLMobileException(this.GetLastError(ret));
        }

        /// <summary>
        /// Returns the ID generated with the last INSERT statement.
        /// </summary>
        /// <returns>The ID number.</returns>
        public int GetLastInsertId()
        {
            int ret = -1;

            try
            {
                // The native value is returned as is, with no error check; -1 is seen only if the
                // call itself throws.
                ret = DllWrapper.mysql_get_last_insert_id();
            }
            catch (Exception ex)
            {
                throw new MySQLMobileException(ex.Message);
            }

            return ret;
        }

        /// <summary>
        /// Returns the last error message that was sent by the server.
        /// </summary>
        /// <returns>The latest server message.</returns>
        public string GetLastServerMessage()
        {
            try
            {
                // msgBytes is reused across calls on this instance, so the returned string
                // reflects only the bytes up to the first zero after this call.
                DllWrapper.mysql_get_last_servermessage(this.msgBytes);
                return ByteArrayToStr(this.msgBytes);
            }
            catch (Exception ex)
            {
                throw new MySQLMobileException(ex.Message);
            }
        }

        /// <summary>
        /// Retrieve the number of fields in the most recently retrieved query.
        /// </summary>
        /// <returns>Number of fields.</returns>
        public int GetFieldCount()
        {
            int ret = -1;

            try
            {
                // The count is returned unchecked; only a failing native call raises an exception.
                ret = DllWrapper.mysql_get_fieldcount();
            }
            catch (Exception ex)
            {
                throw new MySQLMobileException(ex.Message);
            }

            return ret;
        }

        /// <summary>
        /// Retrieve the name of a field in the most recently retrieved query.
        /// </summary>
        /// <param name="index">The field index (starting from 0) to retrieve a name from.</param>
        /// <returns>Name of the field.</returns>
        public string GetSingleField(int index)
        {
            // Only the lower bound is checked here. An index past the last field is detected by
            // the native call's nonzero result.
            if (index < 0)
                throw new MySQLMobileException("index should be 0 or higher.");

            string ret = null;

            try
            {
                int intSubCode = 0;
                int result = -1;

                try
                {
                    // fieldNameBuffer is shared by all field-name lookups on this instance.
                    // FIELD_PARAM_FIELD is passed as its numeric value, so the enum order decides
                    // what is requested.
                    result = DllWrapper.mysql_get_field(this.fieldNameBuffer, 
                        ref intSubCode, (int)FieldParams.FIELD_PARAM_FIELD , index);
                }
                catch (Exception ex)
                {
                    throw new MySQLMobileException(ex.Message);
                }

                // Any nonzero result is reported as a missing field at this index, whatever the
                // native cause.
                if (result == 0)
                    ret = ByteArrayToStr(this.fieldNameBuffer);
                else
                    throw new MySQLMobileException(
                        "There is no field on index " + index.ToString());
            }
            catch (Exception ex)
            {
                throw new MySQLMobileException(ex.Message);
            }

            return ret;
        }

        /// <summary>
        /// Retrieve a list of field names in the most recently retrieved query.
        /// </summary>
        /// <returns>List of field names.</returns>
        public List<string> GetFields()
        {
            List<string> ret = new List<string>();

            try
            {
                // The count is fetched from the native side on every iteration, so the loop bound
                // reflects the current result set each time. When there are zero fields, an empty
                // list is returned.
                for (int i = 0; i < this.GetFieldCount(); i++)
                    ret.Add(this.GetSingleField(i));
            }
            catch (Exception ex)
            {
                throw new MySQLMobileException(ex.Message);
            }

            return ret;
        }

        /// <summary>
        /// Retrieve the number of rows in the most recently retrieved query.
        /// </summary>
        /// <returns>Number of rows.</returns>
        public int GetRowCount()
        {
            int ret = -1;

            try
            {
                // The count is returned unchecked, the same as GetFieldCount.
                ret = DllWrapper.mysql_get_rowcount();
            }
            catch (Exception ex)
            {
                throw new MySQLMobileException(ex.Message);
            }

            return ret;
        }

        /// <summary>
        /// Retrieve a single data value of a row and column in the most recently retrieved query.
        /// </summary>
        /// <param name="rowIndex">Row of the data to retrieve.</param>
        /// <param name="columnIndex">Column of the data to retrieve.</param>
        /// <returns>Field data.</returns>
        public string GetSingleRecord(int rowIndex, int columnIndex)
        {
            // Upper bounds for the row and column are left to the native call.
            if (rowIndex < 0)
                throw new MySQLMobileException("rowIndex should be 0 or higher.");

            if (columnIndex < 0)
                throw new MySQLMobileException("columnIndex should be 0 or higher.");

            string ret = null;
            
            try
            {
                // A fresh array is allocated on each call, so a size set through SetBufferSize
                // takes effect on the next read. It also means no cell text carries over from an
                // earlier call.
                byte[] byteArr = new byte[this.bufferSize];
                
                int result = -1;
           
                try
                {
                    result = DllWrapper.mysql_get_data(byteArr, rowIndex, columnIndex);
                }
                catch (Exception ex)
                {
                    throw new MySQLMobileException(ex.Message);
                }
                
                // Any nonzero result is reported as no data at this row and column.
                if (result == 0)
                    ret = ByteArrayToStr(byteArr);
                else
                    throw new MySQLMobileException("There is no data on ("
                        + rowIndex.ToString() + "," + columnIndex.ToString() + ")");
            }
            catch (Exception ex)
            {
                throw new MySQLMobileException(ex.Message);
            }

            return ret;
        }

        /// <summary>
        /// Returns a list of data from a single row.
        /// </summary>
        /// <param name="rowIndex">Row of the list to retrieve.</param>
        /// <returns>List of field data in the row.</returns>
        public List<string> GetRowData(int rowIndex)
        {
            if (rowIndex < 0)
                throw new MySQLMobileException("rowIndex should be 0 or higher.");

            List<string> ret = new List<string>();

            try
            {
                // As in GetFields, the field count is re-read each iteration, and zero fields
                // yield an empty list. A missing cell aborts the row with an exception.
                for (int i = 0; i < this.GetFieldCount(); i++)
                    ret.Add(this.GetSingleRecord(rowIndex, i));
            }
            catch (Exception ex)
            {
                throw new MySQLMobileException(ex.Message);
            }

            return ret;
        }

        /// <summary>
        /// Sets the character encoding when using functions that uses
        /// character strings. Uses code page 437 by default.
        /// </summary>
        /// <param name="codePage">
        /// The code page number (Windows) to use for encoding.
        /// </param>
        public void SetEncoding(int codePage)
        {
            // No check is made here. An invalid code page only surfaces on the next string
            // conversion, where the calling method wraps the error in a MySQLMobileException.
            this.codePage = codePage;
        }

        /// <summary>
        /// Get the last error message that was produced by the server.
        /// </summary>
        /// <param name="errorCode">Error code to identify the error.</param>
        /// <returns>Detailed error message.</returns>
        public string GetLastError(int errorCode)
        {
            try
            {
                // errorBytes is shared by every call on this instance and is not cleared first.
                // The decoded text runs only up to the first zero byte present after the native
                // call.
                DllWrapper.mysql_get_last_error(errorCode, this.errorBytes);
                return ByteArrayToStr(this.errorBytes);
            }
            catch
            {
                return "Unable to retrieve the last error.";
            }
        }

        /// <summary>
        /// Converts a string to a byte array using the specified code page. This enables
        /// usage of other character sets other than Latin-1.
        /// </summary>
        /// <param name="str">String to convert to a byte array.</param>
        /// <returns>The encoded byte array.</returns>
        private byte[] StrToByteArray(string str)
        {
            // Uses the same code page as ByteArrayToStr so that encoding and decoding stay
            // symmetric.
            Encoding encoding = Encoding.GetEncoding(this.codePage);
            return encoding.GetBytes(str);
        }
        
        /// <summary>
        /// Converts a byte array to a string using the specified code page. This enables
        /// usage of other character sets other than Latin-1.
        /// </summary>
        /// <param name="bytes">Byte array to convert to a string.</param>
        /// <returns>A string.</returns>
        private string ByteArrayToStr(byte[] bytes)
        {
            // Scans for the first zero byte and decodes only the bytes before it. For {0x41, 0x42,
            // 0x00, 0x43} nullPos ends at 2, so only two bytes are decoded. If no zero byte
            // exists, nullPos equals bytes.Length and the whole array is decoded.
            int nullPos = 0;

            for (; nullPos < bytes.Length; nullPos++)
            {
                if (bytes[nullPos] == 0) // find first null
                    break;
            }

            // The code page is resolved on every call, so a change made through SetEncoding
            // applies to the next conversion. An unsupported code page throws here rather than in
            // SetEncoding.
            Encoding encoding = Encoding.GetEncoding(this.codePage);
            return encoding.GetString(bytes, 0, nullPos);
        }
    }

    /// <summary>
    /// Wrapper class around the MySQL Mobile DLL.
    /// </summary>
    public class DllWrapper
    {
        /// <summary>
        /// Enables or disables the use of compression protocol.
        /// </summary>
        /// <param name="enable">Enables compression when true.</param>
        [DllImport("MySQLMobile.dll")]
        public static extern void mysql_enable_compression(int enable);

        /// <summary>
        /// Connect to a MySQL Server instance.
        /// </summary>
        /// <param name="Host">Hostname or IP of the server.</param>
        /// <param name="nPort">The port to connect on.</param>
        /// <param name="Username">Username to login with.</param>
        /// <param name="Password">Password to login with.</param>
        /// <returns>Zero on success, otherwise an error code for GetLastError.</returns>
        [DllImport("MySQLMobile.dll")]
        public static extern int mysql_connect_DOTNET(
            string Host, int nPort, string Username, string Password);

        /// <summary>
        /// Disconnect from the current MySQL Server instance.
        /// </summary>
        /// <returns>Zero on success, otherwise an error code for GetLastError.</returns>
        [DllImport("MySQLMobile.dll")]
        public static extern int mysql_disconnect();

        /// <summary>
        /// Get the last error message that was produced by the server.
        /// </summary>
        /// <param name="nErrorCode">Error code to identify the error.</param>
        /// <param name="pszErrorMsg">Byte array to store the detailed error message.</param>
        [DllImport("MySQLMobile.dll")]
        public static extern void mysql_get_last_error(int nErrorCode, byte[] pszErrorMsg);

        /// <summary>
        /// Returns the ID generated with the last INSERT statement.
        /// </summary>
        /// <returns>The ID number.</returns>
        [DllImport("MySQLMobile.dll")]
        public static extern int mysql_get_last_insert_id();

        /// <summary>
        /// Selects the database for the current connection.
        /// </summary>
        /// <param name="DatabaseName">Name of the database to select.</param>
        /// <returns>Zero on success, otherwise an error code for GetLastError.</returns>
        [DllImport("MySQLMobile.dll")]
        public static extern int mysql_select_db_DOTNET(string DatabaseName);

        /// <summary>
        /// Executes a SQL statement on the MySQL Server.
        /// </summary>
        /// <param name="QueryString">SQL statement to be executed.</param>
        [DllImport("MySQLMobile.dll")]
        public static extern int mysql_execute_query_DOTNET(string QueryString);

        /// <summary>
        /// Returns the last error message that was sent by the server.
        /// </summary>
        /// <param name="pszErrorMsg">Byte array to store the error message.</param>
        [DllImport("MySQLMobile.dll")]
        public static extern void mysql_get_last_servermessage(byte[] pszErrorMsg);

        /// <summary>
        /// Retrieve the number of fields in the most recently retrieved query.
        /// </summary>
        /// <returns>Number of fields.</returns>
        [DllImport("MySQLMobile.dll")]
        public static extern int mysql_get_fieldcount();

        /// <summary>
        /// Retrieve the name of a field in the most recently retrieved query.
        /// </summary>
        /// <param name="char_val">Byte array to store the retrieved field name in.</param>
        /// <param name="int_val">Stores a status code from the server.</param>
        /// <param name="nParam">The attribute of the field to get. (always use FIELD_PARAM_FIELD)</param>
        /// <param name="nIndex">The field index (starting from 0) to retrieve a name from.</param>
        /// <returns>Zero on success.</returns>
        [DllImport("MySQLMobile.dll")]
        public static extern int mysql_get_field(byte[] char_val,
            ref int int_val, int nParam, int nIndex);

        /// <summary>
        /// Retrieve the number of rows in the most recently retrieved query.
        /// </summary>
        /// <returns>Number of rows.</returns>
        [DllImport("MySQLMobile.dll")]
        public static extern int mysql_get_rowcount();

        /// <summary>
        /// Retrieve a single data value of a row and column in the most recently retrieved query.
        /// </summary>
        /// <param name="pszElem">Byte array to store the field data in.</param>
        /// <param name="nRow">Row of the data to retrieve.</param>
        /// <param name="nColumn">Column of the data to retrieve.</param>
        /// <returns>Zero on success.</returns>
        [DllImport("MySQLMobile.dll")]
        public static extern int mysql_get_data(byte[] pszElem, int nRow, int nColumn);
    }

    /// <summary>
    /// Enumerations used in the mysql_get_field function.
    /// </summary>
    public enum FieldParams
    {
        /// <summary>
        /// The values are fixed by explicit numbering: CATALOG is 1 and each later member adds one,
        /// so FIELD_PARAM_FIELD is 5. Reordering the members changes what the native side receives.
        /// </summary>
        FIELD_PARAM_CATALOG = 1,
        FIELD_PARAM_DB,
        FIELD_PARAM_TABLE,
        FIELD_PARAM_ORIGTABLE,
        FIELD_PARAM_FIELD,
        FIELD_PARAM_ORIGFIELD,
        FIELD_PARAM_LENGTH,
        FIELD_PARAM_TYPE,
        FIELD_PARAM_FLAGS,
        FIELD_PARAM_DECIMALS
    }
}
