/*
 * Tests SystemInfo's settings and OperatorInfo against the database. Reset reloads the settings
 * through a connection, Value reads one setting by key and returns an empty string for an unknown
 * key, and SetValue writes a key that already exists. One test starts SystemInfo in a separate
 * AppDomain whose configuration points at a closed port, to see how it behaves with no database.
 * The class is in xUnit's database collection, so its tests don't run in parallel with the other
 * tests in that collection.
 */
using System;
using System.IO;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using MySql.Data.MySqlClient;
using Xunit;

namespace Belmeren.Tests.Forms2
{
    [Collection("Database")]
    public class SystemInfoTests
    {
        [Fact]
        public void ResetLoadsTheSettingsAndPrefectures()
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // Reset reads the settings and the prefectures again through the connection it is
                // given.
                SystemInfo.Reset(db);
            }

            Assert.Equal("東京都", SystemInfo.DefaultPrefecture);
            Assert.Equal(13, SystemInfo.DefaultPrefectureId);
            // One entry for each prefecture.
            Assert.Equal(47, SystemInfo.PrefectureCollection.Count);
            Assert.Equal(TaxType.Outside, SystemInfo.TaxType);
            Assert.Equal(string.Empty, SystemInfo.Value("NoSuchKey"));
        }

        [Fact]
        public void SetValueUpdatesOnlyAnExistingKey()
        {
            // Saves the current value so that finally can put it back for other tests.
            var before = SystemInfo.Value("DefaultPref");
            try
            {
                SystemInfo.SetValue("DefaultPref", "大阪府");
                // An unknown key is not added: after Reset it still reads as empty.
                SystemInfo.SetValue("NoSuchKey", "x");
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    // SetValue writes to the database. Reset then reloads from it, so the default
                    // prefecture and its id are read back together.
                    SystemInfo.Reset(db);
                }

                Assert.Equal("大阪府", SystemInfo.DefaultPrefecture);
                // The id follows the new default name.
                Assert.Equal(27, SystemInfo.DefaultPrefectureId);
                Assert.Equal(string.Empty, SystemInfo.Value("NoSuchKey"));
            }
            finally
            {
                SystemInfo.SetValue("DefaultPref", before);
            }
        }

        /// <summary>
        /// A start while the database can't be reached leaves the settings empty, to be read again by
        /// Reset, and doesn't break every later use. It runs in a domain of its own, whose settings
        /// point the connection at a closed port, as SystemInfo is built once per domain. The domain
        /// is left to the end of the run: unloading it makes Mono abort in later tests.
        /// </summary>
        [Fact]
        public void AStartWithoutTheDatabaseLeavesTheSettingsEmpty()
        {
            var config = Path.GetTempFileName();
            // Copies the running configuration with the port 3306 changed to 1, so the connection
            // in the new domain reaches no server.
            File.WriteAllText(config, File.ReadAllText(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile).Replace("Port=3306", "Port=1"));
            var domain = AppDomain.CreateDomain("unreachable", null,
                new AppDomainSetup { ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, ConfigurationFile = config });
            try
            {
                // Start is created inside the new domain. As a MarshalByRefObject its calls run
                // there, against that domain's own SystemInfo.
                var start = (Start)domain.CreateInstanceAndUnwrap(typeof(Start).Assembly.FullName, typeof(Start).FullName);
                Assert.Equal(string.Empty, start.Value("DefaultPref"));
                // The second read also returns an empty string instead of failing, so a failed
                // start leaves later uses working.
                Assert.Equal(string.Empty, start.Value("DefaultPref"));
            }
            finally
            {
                // Removes the temporary configuration file whether or not the asserts passed.
                File.Delete(config);
            }
        }

        private sealed class Start : MarshalByRefObject
        {
            public string Value(string key)
            {
                return SystemInfo.Value(key);
            }
        }

        [Fact]
        public void OperatorInfoReadsTheSenderAndClearsItself()
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var command = new MySqlCommand("replace into m_operator_sender (operator_id, info) values (1, @info)"))
            {
                command.Parameters.AddWithValue("@info", "本社 配車係");
                db.ExecuteNonQuery(command);
            }

            var info = new OperatorInfo();
            // Operator id 1 matches the row written above, and the assertion shows that SetData
            // reads that operator's sender.
            info.SetData(1, 1, "本社", "", Authority.Administrator, "0001", "管理者", "カンリシャ", "admin", "admin",
                "", "", "", 0, (int)AuthorityType.Admin, 1, new int[0]);
            Assert.Equal("本社 配車係", info.Sender);

            // Clear resets the operator id, the authority and the sender.
            info.Clear();
            Assert.Equal(0, info.OperatorId);
            Assert.Equal(Authority.None, info.AuthorityId);
            Assert.Equal("", info.Sender);
        }
    }
}
