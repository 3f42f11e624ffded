/*
 * xUnit builds a new instance of this class for each test. Each test therefore gets its own
 * temporary database file, created from the script by a plain SQLite connection and then opened
 * through OleDbClient. Dispose closes the client and deletes the file. The tests pin down
 * Jet-style date literals, NOW, IIF and ISNULL, case-free text comparison, ORDER BY on a name that
 * is both an alias and a column, transactions, DataAdapter column typing, positional parameters,
 * open and close rules, and compacting.
 */
using System;
using System.Data;
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;
using TORVAVIK.Common.Utility;
using Xunit;

namespace TORVAVIK.OleDb.Tests
{
    // The Jet rules the program's SQL rests on, run through OleDbClient on a database built
    // from EvviRio.sql. OleDb types are never named here (net48's System.Data has them too).
    public class OleDbClientTests : IDisposable
    {
        /// <summary>
        /// The GUID in the name keeps each test's file apart, so no test sees another test's rows.
        /// </summary>
        private readonly string path = Path.Combine(Path.GetTempPath(), "evvirio-" + Guid.NewGuid().ToString("N") + ".dat");
        private readonly OleDbClient db;

        public OleDbClientTests()
        {
            // The schema and seed rows are written straight through SQLite before the client
            // exists. The client then opens the finished file.
            using (var cn = new SqliteConnection("Data Source=" + path + ";Version=3;"))
            using (var cmd = new SqliteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "EvviRio.sql")), cn))
            {
                cn.Open();
                cmd.ExecuteNonQuery();
            }
            db = new OleDbClient(path, "pw");
        }

        /// <summary>
        /// The client is disposed before the file is deleted, so its handle is released first.
        /// </summary>
        public void Dispose()
        {
            db.Dispose();
            File.Delete(path);
        }

        /// <summary>
        /// disposeDt is pasted into the SQL as it stands, either "NULL" or a date literal. STATUS
        /// is always 3 and UPDT_DT comes from NOW() at insert time.
        /// </summary>
        private void AddItem(string no, DateTime endDt, string disposeDt)
        {
            db.ExecuteNonQuery("INSERT INTO BDT161 ([EQ_STK_NO],[STK_END_DT],[DISPOSE_DT],[STATUS],[UPDT_DT]) VALUES ('" + no + "',"
                + UtilDate.ToSql(endDt, SqlDateMember.Normal) + "," + disposeDt + ",3,NOW())");
        }

        private long Scalar(string sql)
        {
            // Convert.ToInt64 turns whatever integer type the scalar comes back as into long, so
            // callers compare against plain counts.
            return Convert.ToInt64(db.ExecuteScalar(sql));
        }

        [Fact]
        public void JetDateLiteralsNowIifIsNullAndCaseFreeTextKeepJetMeaning()
        {
            AddItem("0000001", new DateTime(2024, 5, 10), "NULL");
            AddItem("0000002", new DateTime(2024, 5, 31), UtilDate.ToSql(new DateTime(2024, 6, 1), SqlDateMember.Normal));
            AddItem("0000003", new DateTime(2024, 6, 1), "NULL");

            using (DbDataReader r = db.ExecuteReader("SELECT STK_END_DT, UPDT_DT, IIF(ISNULL(DISPOSE_DT), STATUS, 9) AS ST FROM BDT161 ORDER BY EQ_STK_NO"))
            {
                Assert.True(r.HasRows);
                Assert.True(r.Read());
                Assert.Equal(new DateTime(2024, 5, 10), r["STK_END_DT"]);
                // UPDT_DT was set by NOW() during the insert, so it lies within a minute of the
                // clock.
                Assert.True(Math.Abs((DateTime.Now - (DateTime)r["UPDT_DT"]).TotalMinutes) < 1);
                // Row 1 has a NULL DISPOSE_DT, so IIF yields STATUS (3). Row 2 has a dispose date,
                // so it yields 9. Both come back as long.
                Assert.Equal(3L, r["ST"]);
                Assert.True(r.Read());
                Assert.Equal(9L, r["ST"]);
            }
            // frmRPT161's range: From at 00:00:00, To through 23:59:59 of the last day.
            Assert.Equal(2, Scalar("SELECT COUNT(*) FROM BDT161 WHERE STK_END_DT >= " + UtilDate.ToSql(new DateTime(2024, 5, 10), SqlDateMember.Normal)
                + " AND STK_END_DT <= " + UtilDate.ToSql(new DateTime(2024, 5, 31), SqlDateMember.EndTime)));
            // Cultures that put '.' for '/' and ':', and text inside quotes left as written.
            Assert.Equal(1, Scalar("SELECT COUNT(*) FROM BDT161 WHERE STK_END_DT = #2024.06.01 00.00.00#"));
            // Keywords and # inside a quoted string come back unchanged, so only SQL outside
            // quotes is treated as SQL.
            Assert.Equal("NOW() #2024/01/01# ISNULL(x)", db.ExecuteScalar("SELECT 'NOW() #2024/01/01# ISNULL(x)'"));
            Assert.True(Math.Abs((DateTime.Now - db.Sysdate()).TotalMinutes) < 1);
            // The lower-case 'eq_status' finds the same 4 rows that 'EQ_STATUS' finds in the
            // client test further down.
            Assert.Equal(4, Scalar("SELECT COUNT(*) FROM SAT004 WHERE KIND_CD = 'eq_status'"));
        }

        [Fact]
        public void OrderByNameThatIsAlsoAColumnSortsByTheColumn()
        {
            // frmRPT161: "VALUE10 AS OUT_ORDER ... ORDER BY OUT_ORDER" sorts by SAT001.OUT_ORDER.
            db.ExecuteNonQuery("UPDATE SAT001 SET OUT_ORDER = -1 WHERE KIND_CD = 'PRINT_PATTERN' AND CODE = '09'");
            // Code 09's OUT_ORDER column was set to -1, so it sorts first only if ORDER BY uses
            // the column. The OUT_ORDER field read back is the alias, VALUE10, which holds "09".
            using (DbDataReader r = db.ExecuteReader("SELECT VALUE1 AS COL_HEADER, CODE, VALUE10 AS OUT_ORDER FROM SAT001"
                + " WHERE KIND_CD = 'PRINT_PATTERN' AND VALUE4 = '0' ORDER BY OUT_ORDER"))
            {
                Assert.True(r.Read());
                Assert.Equal("09", r["CODE"]);
                Assert.Equal("09", r["OUT_ORDER"]);
            }
        }

        [Fact]
        public void RolledBackWorkLeavesNoRowsAndCommittedWorkStays()
        {
            Assert.True(db.BeginTransaction());
            AddItem("0000001", DateTime.Today, "NULL");
            // Inside the transaction, the same client already sees its uncommitted row.
            Assert.Equal(1, Scalar("SELECT COUNT(*) FROM BDT161"));
            Assert.True(db.Rollback());
            Assert.Equal(0, Scalar("SELECT COUNT(*) FROM BDT161"));

            Assert.True(db.BeginTransaction());
            AddItem("0000001", DateTime.Today, "NULL");
            Assert.True(db.Commit());
            // This insert runs with no transaction open, and it persists just like the committed
            // one, giving a count of 2.
            AddItem("0000002", DateTime.Today, "NULL");
            Assert.Equal(2, Scalar("SELECT COUNT(*) FROM BDT161"));
        }

        [Fact]
        public void DataAdapterFillGivesDateTimeColumns()
        {
            AddItem("0000001", new DateTime(2024, 5, 10), "NULL");
            var ds = new DataSet();
            using (var da = db.DataAdapter("SELECT EQ_STK_NO, STK_END_DT, DISPOSE_DT FROM BDT161"))
            {
                da.Fill(ds, "List");
            }
            DataTable t = ds.Tables["List"];
            Assert.Equal(typeof(DateTime), t.Columns["STK_END_DT"].DataType);
            // DISPOSE_DT is typed DateTime even though the only row holds NULL there, so the
            // column type comes from the table rather than from the values.
            Assert.Equal(typeof(DateTime), t.Columns["DISPOSE_DT"].DataType);
            Assert.Equal(new DateTime(2024, 5, 10), t.Rows[0]["STK_END_DT"]);
            Assert.Equal("0000001", t.Rows[0]["EQ_STK_NO"]);
        }

        [Fact]
        public void ParametersBindToQuestionMarksInTheOrderAdded()
        {
            // Parameters go onto the client's shared Command. ExecuteNonQuery uses them, and
            // ParametersClear must follow so the next statement does not inherit them.
            db.Command.Parameters.AddWithValue("@NO", "0000001");
            db.Command.Parameters.AddWithValue("@DT", new DateTime(2024, 5, 10, 13, 45, 30));
            db.Command.Parameters.AddWithValue("@MEMO", "'?' #1#");
            db.ExecuteNonQuery("INSERT INTO BDT161 (EQ_STK_NO, STK_END_DT, MEMO) VALUES (?, ?, ?)");
            db.ParametersClear();

            // Names are not matched: the first value goes to the first '?'.
            db.Command.CommandText = "SELECT STK_END_DT, MEMO FROM BDT161 WHERE EQ_STK_NO = ? AND MEMO LIKE '%?%'";
            // No placeholder is named @OTHER, and the value still binds to the one '?' outside
            // quotes. The '?' inside '%?%' is literal text, so one parameter is enough.
            db.Command.Parameters.AddWithValue("@OTHER", "0000001");
            using (DbDataReader r = db.Command.ExecuteReader())
            {
                Assert.True(r.Read());
                Assert.Equal(new DateTime(2024, 5, 10, 13, 45, 30), r["STK_END_DT"]);
                Assert.Equal("'?' #1#", r["MEMO"]);
            }
            // ExecuteScalar returns the first column of the first row. The parameter kept the
            // seconds, unlike a SqlDateMember.Time literal.
            Assert.Equal(new DateTime(2024, 5, 10, 13, 45, 30), db.Command.ExecuteScalar());
            db.ParametersClear();
        }

        [Fact]
        public void ClientOpensWithThePasswordArgumentReopensAndFailsOnAMissingFile()
        {
            Assert.True(db.IsConnect);
            Assert.Equal(path, db.DataSource);
            Assert.True(db.BeginTransaction());
            // A second Begin while a transaction is pending returns false. A Commit with none
            // pending also returns false.
            Assert.False(db.BeginTransaction());
            Assert.True(db.Commit());
            Assert.False(db.Commit());
            // ExecuteCount gives the number of rows the SELECT returns.
            Assert.Equal(4, db.ExecuteCount("SELECT * FROM SAT004 WHERE KIND_CD = 'EQ_STATUS'"));
            // A transaction pending at Close or at a reopen ends with its connection.
            Assert.True(db.BeginTransaction());
            db.Close();
            Assert.False(db.IsConnect);
            // The file opens with an empty password as well as with "pw".
            db.Open(path, "");
            Assert.Equal("999", db.ExecuteScalar("SELECT USER_CD FROM BMT001"));
            Assert.True(db.BeginTransaction());
            // Reopening while a transaction is pending drops that transaction, so the next Begin
            // succeeds.
            db.Open(path, "");
            Assert.True(db.BeginTransaction());
            Assert.True(db.Rollback());

            // Opening a file that does not exist throws rather than creating an empty database.
            Assert.ThrowsAny<Exception>(() => new OleDbClient(path + ".missing", "pw"));
            Assert.False(File.Exists(path + ".missing"));
        }

        [Fact]
        public void CompactDatabaseLeavesAWorkingFileNoLarger()
        {
            // A 200,000-character memo that is then deleted leaves free space in the file for
            // compacting to reclaim.
            db.ExecuteNonQuery("INSERT INTO BDT161 (EQ_STK_NO, MEMO) VALUES ('0000001', '" + new string('x', 200000) + "')");
            db.ExecuteNonQuery("DELETE FROM BDT161");
            // The connection is closed first, so the file is free to be rewritten.
            db.Close();
            long before = new FileInfo(path).Length;

            Utility.CompactDatabase(path, "pw");

            Assert.True(new FileInfo(path).Length < before);
            Assert.False(File.Exists(path + ".tmp"));
            db.Open(path, "pw");
            // A seed value read after compacting shows the data survived the rewrite.
            Assert.Equal("7", db.ExecuteScalar("SELECT VALUE1 FROM SAT001 WHERE KIND_CD = 'NUMBER_DIGIT' AND CODE = 'BDT161'"));
        }
    }
}
