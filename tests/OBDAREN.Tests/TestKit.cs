/*
 * Shared test infrastructure. Db starts a local database server process on a free port, builds a
 * fresh database from src/db/schema.sql, saves its connection string for the program, and offers
 * parameterised SQL helpers. Ui runs every form-touching body on one long-lived STA thread that
 * pumps messages, so asynchronous continuations in the screens come back to that thread. Ui also
 * offers a polling wait that keeps pumping messages and a timer-driven answerer that presses
 * buttons on modal dialogs. Test classes reach the Db through the "app" collection and run their
 * UI work through Ui.Run.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.ExceptionServices;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace OBDAREN.Tests
{
    /// <summary>
    /// Every class marked [Collection("app")] shares one Db instance, and xUnit does not run those
    /// classes in parallel with one another, which matters because Session and the saved connection
    /// are process-wide.
    /// </summary>
    [CollectionDefinition("app")]
    public class AppCollection : ICollectionFixture<Db> { }

    // The SQL Server stand-in on a free local port with a fresh database made from the schema;
    // the program is pointed at it as the connection dialog would save it.
    public sealed class Db : IDisposable
    {
        /// <summary>
        /// Computed once when the type is first used, and every path to the server binary and the
        /// schema is built from it.
        /// </summary>
        public static string Root = FindRoot();
        readonly Process server;
        public readonly string ConnectionString;

        public Db()
        {
            string folder = Path.Combine(Path.GetTempPath(), "obdaren-tests-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            // Each run gets its own XDG_CONFIG_HOME under a new temporary folder, so whatever
            // ConnectionSetup.Save writes there does not mix with other runs.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", folder);
            server = StartServer(Path.Combine(folder, "test.db"), true, out ConnectionString);
            ConnectionSetup.Save(ConnectionString);
        }

        // A stand-in on a free port for the database file (made anew from the schema when asked);
        // it is stopped when the tests end, however they end.
        public static Process StartServer(string file, bool fromSchema, out string connectionString)
        {
            // Binding to port 0 lets the OS choose a free port. The listener is stopped at once so
            // the server process can bind the same port, although another process could still take
            // it in between.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            var server = Process.Start(new ProcessStartInfo("dotnet",
                "\"" + Path.Combine(Root, "stubs/SqlServer/bin/Debug/net10.0/SqlServerStandIn.dll") + "\" --port " + port +
                " --db \"" + file + "\" --user tests --password tests-pw" +
                (fromSchema ? " --init \"" + Path.Combine(Root, "src/db/schema.sql") + "\"" : ""))
            { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
            // Standard error is read asynchronously and discarded so that a full pipe cannot block
            // the server.
            server.ErrorDataReceived += (s, e) => { };
            server.BeginErrorReadLine();
            // Kills the server when the test AppDomain unloads; an error from a process that has
            // already exited is ignored.
            AppDomain.CurrentDomain.DomainUnload += (s, e) => { try { server.Kill(); } catch (Exception) { } };
            var ready = server.StandardOutput.ReadLineAsync();
            // The server must print "ready" as its first output line within 60 seconds, or the
            // fixture fails to construct.
            if (!ready.Wait(60000) || ready.Result != "ready") throw new InvalidOperationException("the SQL Server stand-in did not start");
            connectionString = "Data Source=127.0.0.1," + port + ";Initial Catalog=OBDAREN;User ID=tests;Password=tests-pw";
            return server;
        }

        /// <summary>
        /// Walks up from the test binaries' folder to the first directory that holds run.sh, and
        /// returns null if no ancestor has it.
        /// </summary>
        static string FindRoot()
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            while (dir != null && !File.Exists(Path.Combine(dir, "run.sh"))) dir = Path.GetDirectoryName(dir);
            return dir;
        }

        public object Scalar(string sql, params object[] values) { return Run(sql, values, cmd => cmd.ExecuteScalar()); }

        /// <summary>
        /// ExecuteNonQuery's affected-row count comes back boxed, so the cast to int unboxes it.
        /// </summary>
        public int Exec(string sql, params object[] values) { return (int)Run(sql, values, cmd => cmd.ExecuteNonQuery()); }

        object Run(string sql, object[] values, Func<SqlCommand, object> execute)
        {
            using (var con = new SqlConnection(ConnectionString))
            {
                con.Open();
                var cmd = new SqlCommand(sql, con);
                // Values are bound by position as @p0, @p1 and so on, and a null value is sent as
                // DBNull.
                for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
                return execute(cmd);
            }
        }

        public void Dispose()
        {
            try { server.Kill(); } catch (Exception) { }
        }
    }

    // One UI thread for every test that opens a form, with the WinForms synchronization context,
    // so that awaits in the screens come back to it.
    public static class Ui
    {
        /// <summary>
        /// The queue through which Run hands bodies to the UI thread.
        /// </summary>
        static readonly BlockingCollection<Action> work = new BlockingCollection<Action>();

        static Ui()
        {
            var thread = new Thread(() =>
            {
                SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
                while (true)
                {
                    // Waits at most 20 ms for work and then pumps pending messages, so timers and
                    // posted continuations keep running while the queue is idle.
                    if (work.TryTake(out Action next, 20)) next();
                    Application.DoEvents();
                }
            }) { IsBackground = true };
            // WinForms dialogs and OLE calls such as file dialogs need a single-threaded
            // apartment, which must be set before Start.
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
        }

        public static void Run(Action body)
        {
            Exception error = null;
            var done = new ManualResetEventSlim();
            // Exceptions from the body are caught on the UI thread so the loop survives them, and
            // done is set in every case.
            work.Add(() => { try { body(); } catch (Exception ex) { error = ex; } finally { done.Set(); } });
            // If the body takes longer than 3 minutes, the caller throws, while the body may still
            // be running on the UI thread.
            if (!done.Wait(180000)) throw new TimeoutException("the UI thread did not finish");
            // Rethrows the body's exception on the calling thread with its original stack trace,
            // so xUnit reports the real failure.
            if (error != null) ExceptionDispatchInfo.Capture(error).Throw();
        }

        /// <summary>
        /// Runs on the UI thread itself, so it pumps messages between polls every 10 ms; without
        /// that, async work and timers the condition depends on could never advance. The default
        /// limit is 20 seconds.
        /// </summary>
        public static void WaitFor(Func<bool> condition, int milliseconds = 20000)
        {
            var clock = Stopwatch.StartNew();
            while (!condition())
            {
                if (clock.ElapsedMilliseconds > milliseconds) throw new TimeoutException("condition not met");
                Application.DoEvents();
                Thread.Sleep(10);
            }
        }

        public static T Find<T>(Control root, string name = null) where T : Control
        {
            // Returns the first control of type T in descendant order, and the first of any name
            // when name is null; First throws if none matches.
            return Input.Descendants(root).OfType<T>().First(c => name == null || c.Name == name);
        }

        // Answers every modal dialog that opens with the button of that text, and keeps what the dialogs said.
        public static Answerer Answer(string buttonText) { return new Answerer(buttonText); }

        public sealed class Answerer : IDisposable
        {
            public readonly List<string> Said = new List<string>();
            /// <summary>
            /// A WinForms timer ticks on the thread that created it and keeps ticking inside a
            /// modal dialog's message loop, which lets it answer a dialog while the test is blocked
            /// in ShowDialog.
            /// </summary>
            readonly System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 50 };

            public Answerer(string buttonText)
            {
                timer.Tick += (s, e) =>
                {
                    // OpenForms is copied to a list first because pressing a button can close a
                    // form and change the collection while it is being enumerated.
                    foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
                    {
                        // Only visible modal forms are answered, so an ordinary form with a button
                        // of the same text is left alone.
                        if (!form.Modal || !form.Visible) continue;
                        Button button = Input.Descendants(form).OfType<Button>().FirstOrDefault(b => b.Text == buttonText && b.Visible);
                        if (button == null) continue;
                        // Records the dialog's non-empty label texts joined with " | " before the
                        // click, while the dialog is still open.
                        Said.Add(string.Join(" | ", Input.Descendants(form).OfType<Label>().Select(l => l.Text).Where(t => t != "")));
                        button.PerformClick();
                    }
                };
                timer.Start();
            }

            public void Dispose() { timer.Dispose(); }
        }
    }
}
