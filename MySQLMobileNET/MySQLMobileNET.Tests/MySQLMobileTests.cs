/*
 * Runs the MySQLMobile wrapper against a live server and checks what each call returns or throws.
 * The checks cover connecting, choosing a database, running statements and reading the result grid
 * by index. They also cover server error text, compression, text encoding, buffer size and the
 * checks on arguments. Most tests build the same table through ConnectToTable, then read from
 * whatever result the last ExecuteQuery left behind.
 */
using System;
using Xunit;

namespace MySQLMobileNET.Tests
{
    /// <summary>
    /// Goes through MySQLMobile and the stand-in in stubs/ to the local MariaDB server and the
    /// account that `make test` sets up. The native side keeps one connection for the process, so
    /// the tests of this class run one after another.
    /// </summary>
    public class MySQLMobileTests
    {
        /// <summary>
        /// These credentials must match the account the setup creates; a wrong password is used on
        /// purpose further down to get an access-denied error.
        /// </summary>
        private const string Host = "127.0.0.1";
        private const int Port = 3306;
        private const string User = "testapp";
        private const string Password = "testapp";

        /// <summary>
        /// xUnit makes a new class instance for each test, so each test gets its own wrapper object
        /// even though the connection below it is shared.
        /// </summary>
        private readonly MySQLMobile mysql = new MySQLMobile();

        /// <summary>
        /// Connects, selects the test database and leaves table t with the rows (1, alpha) and
        /// (2, NULL).
        /// </summary>
        private void ConnectToTable()
        {
            // The table is dropped and created again, so the AUTO_INCREMENT counter restarts and
            // the ids are always 1 and 2.
            mysql.Connect(Host, Port, User, Password);
            mysql.ExecuteQuery("CREATE DATABASE IF NOT EXISTS mobiletest");
            mysql.SelectDB("mobiletest");
            mysql.ExecuteQuery("DROP TABLE IF EXISTS t");
            mysql.ExecuteQuery("CREATE TABLE t (id INT AUTO_INCREMENT PRIMARY KEY, name VARCHAR(20))");
            mysql.ExecuteQuery("INSERT INTO t (name) VALUES ('alpha'), (NULL)");
        }

        private void AssertFails(string message, Action action)
        {
            // Assert.Throws needs exactly this exception type, not a subclass, and then only a
            // substring of the message has to match.
            Assert.Contains(message, Assert.Throws<MySQLMobileException>(action).Message);
        }

        [Fact]
        public void ConnectThenDisconnect()
        {
            mysql.Connect(Host, Port, User, Password);
            mysql.ExecuteQuery("SELECT CURRENT_USER()");
            Assert.Equal("testapp@localhost", mysql.GetSingleRecord(0, 0));

            mysql.Disconnect();
            // Once disconnected, any further statement must fail instead of reusing the old
            // session.
            Assert.Throws<MySQLMobileException>(() => mysql.ExecuteQuery("SELECT 1"));
        }

        [Fact]
        public void SelectDB()
        {
            mysql.Connect(Host, Port, User, Password);
            mysql.ExecuteQuery("CREATE DATABASE IF NOT EXISTS mobiletest");
            mysql.SelectDB("mobiletest");
            mysql.ExecuteQuery("SELECT DATABASE()");
            Assert.Equal("mobiletest", mysql.GetSingleRecord(0, 0));
        }

        [Fact]
        public void ExecuteQueryThenReadTheResult()
        {
            ConnectToTable();
            mysql.ExecuteQuery("SELECT id, name FROM t ORDER BY id");

            Assert.Equal(new[] { "id", "name" }, mysql.GetFields());
            Assert.Equal(2, mysql.GetRowCount());
            Assert.Equal(new[] { "1", "alpha" }, mysql.GetRowData(0));
            // Row 1, column 1 is the NULL name, which comes back as an empty string rather than
            // null.
            Assert.Equal("", mysql.GetSingleRecord(1, 1));

            // A statement without a result set leaves nothing to show.
            mysql.ExecuteQuery("DELETE FROM t WHERE id = 2");
            // The earlier SELECT's fields and rows are gone once a statement returns no result
            // set.
            Assert.Empty(mysql.GetFields());
            Assert.Equal(0, mysql.GetRowCount());
        }

        [Fact]
        public void GetLastInsertIdAfterInsert()
        {
            ConnectToTable();
            mysql.ExecuteQuery("INSERT INTO t (name) VALUES ('gamma')");
            // Rows 1 and 2 already exist, so the next AUTO_INCREMENT value is 3.
            Assert.Equal(3, mysql.GetLastInsertId());
        }

        [Fact]
        public void GetLastServerMessageAfterFailingStatement()
        {
            ConnectToTable();
            Assert.Throws<MySQLMobileException>(() => mysql.ExecuteQuery("SELECT * FROM missing"));
            // The server's text can still be read after the exception, and it comes without an
            // error code.
            Assert.Equal("Table 'mobiletest.missing' doesn't exist", mysql.GetLastServerMessage());
        }

        [Fact]
        public void EnableCompressionAppliesToTheNextConnect()
        {
            // True runs first, then false, so the second Connect must drop the compression setting
            // the first one used.
            foreach (bool enable in new[] { true, false })
            {
                mysql.EnableCompression(enable);
                mysql.Connect(Host, Port, User, Password);
                mysql.ExecuteQuery("SHOW SESSION STATUS LIKE 'Compression'");
                // SHOW STATUS returns a Variable_name column and a Value column; column 1 holds ON
                // or OFF.
                Assert.Equal(enable ? "ON" : "OFF", mysql.GetSingleRecord(0, 1));
            }
        }

        [Fact]
        public void SetEncodingAndSetBufferSizeChangeWhatComesBack()
        {
            mysql.Connect(Host, Port, User, Password);
            // Column 1 holds 10000 characters, which the later SetBufferSize call must make room
            // for.
            mysql.ExecuteQuery("SELECT 'é', REPEAT('x', 10000)");

            // The server sends UTF-8, which code page 437, the default, reads as other characters.
            Assert.Equal("\u251C\u2310", mysql.GetSingleRecord(0, 0));
            // 65001 is the UTF-8 code page, so the same stored bytes now decode to the original
            // character.
            mysql.SetEncoding(65001);
            Assert.Equal("é", mysql.GetSingleRecord(0, 0));

            // 10001 is one byte more than the 10000 characters being read.
            mysql.SetBufferSize(10001);
            Assert.Equal(new string('x', 10000), mysql.GetSingleRecord(0, 1));
        }

        [Fact]
        public void ServerErrorsComeBackAsTheirText()
        {
            AssertFails("Access denied for user 'testapp'@'localhost'",
                () => mysql.Connect(Host, Port, User, "wrong"));

            mysql.Connect(Host, Port, User, Password);
            AssertFails("Unknown database 'no_such_db'", () => mysql.SelectDB("no_such_db"));
            AssertFails("You have an error in your SQL syntax", () => mysql.ExecuteQuery("SELEC 1"));
        }

        [Fact]
        public void EmptyOrNullArgumentsAreRefused()
        {
            AssertFails("host should be non-null", () => mysql.Connect("", Port, User, Password));
            // A port of -1 is outside the allowed range.
            AssertFails("port should be between", () => mysql.Connect(Host, -1, User, Password));
            AssertFails("username should be non-null", () => mysql.Connect(Host, Port, null, Password));
            AssertFails("password should be non-null", () => mysql.Connect(Host, Port, User, null));
            AssertFails("databaseName should be", () => mysql.SelectDB(null));
            AssertFails("queryString should be", () => mysql.ExecuteQuery(""));
        }

        [Fact]
        public void IndexesOutsideTheResultAreRefused()
        {
            ConnectToTable();
            mysql.ExecuteQuery("SELECT id, name FROM t");

            // The result has two columns and two rows, so index 2 is one past the end on each
            // axis.
            AssertFails("There is no field on index 2", () => mysql.GetSingleField(2));
            AssertFails("There is no data on (2,0)", () => mysql.GetSingleRecord(2, 0));
            AssertFails("There is no data on (0,2)", () => mysql.GetSingleRecord(0, 2));
            AssertFails("There is no data on (2,0)", () => mysql.GetRowData(2));

            AssertFails("index should be 0 or higher", () => mysql.GetSingleField(-1));
            AssertFails("rowIndex should be 0 or higher", () => mysql.GetSingleRecord(-1, 0));
            AssertFails("columnIndex should be 0 or higher", () => mysql.GetSingleRecord(0, -1));
            AssertFails("rowIndex should be 0 or higher", () => mysql.GetRowData(-1));
        }

        [Fact]
        public void BufferSizeOfZeroIsRefused()
        {
            // A buffer size of 0 is refused, since at least 1 byte is needed.
            AssertFails("Buffer size should be at least 1 byte.", () => mysql.SetBufferSize(0));
        }
    }
}
