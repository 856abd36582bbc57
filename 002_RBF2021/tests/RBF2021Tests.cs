/*
 * Drives the RBF2021 form end to end. One FtpServer fixture is shared by the class and runs a
 * local FTP server rooted in a fresh temp folder. Each test first rewrites the shared settings to
 * point at that server and at its own base folder, then builds and shows a new form. The tests
 * click buttons directly and answer the file dialog from a timer. Uploads are checked by finding
 * the archive in the server root and reading it with ZipFile.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using Xunit;

/// <summary>A local FTP server (Debian's python3-pyftpdlib) with credentials other than the shipped ones.</summary>
public sealed class FtpServer : IDisposable
{
    public readonly string Root = RBF2021Tests.NewFolder();
    public readonly int Port;
    private readonly Process server;

    public FtpServer()
    {
        // Binding to port 0 lets the system pick a free port; the listener is stopped so the
        // server process can bind that port.
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        Port = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();
        server = Process.Start(new ProcessStartInfo("/usr/bin/python3",
            $"-m pyftpdlib -i 127.0.0.1 -p {Port} -w -u tester -P secret -d \"{Root}\"") { UseShellExecute = false });
        // Polls until a connection succeeds: tries 0 to 99 each sleep 100 ms, so about 10 s in
        // all; at tries 100 the filter is false and the SocketException escapes.
        for (var tries = 0; ; tries++)
        {
            try { using (new TcpClient("127.0.0.1", Port)) return; }
            catch (SocketException) when (tries < 100) { Thread.Sleep(100); }
        }
    }

    public void Dispose() => server.Kill();
}

/// <summary>Drives the real RBF2021 form with its settings pointed at temp folders and the local server.</summary>
public class RBF2021Tests : IClassFixture<FtpServer>, IDisposable
{
    private readonly FtpServer ftp;
    private readonly string mainDir = NewFolder() + Path.DirectorySeparatorChar;
    private readonly RBF2021.RBF2021 form;

    public RBF2021Tests(FtpServer ftp)
    {
        this.ftp = ftp;
        var settings = RBF2021.My.MySettings.Default;
        settings["FtpHost"] = "127.0.0.1:" + ftp.Port;
        settings["FtpUser"] = "tester";
        settings["FtpPassword"] = "secret";
        settings["MainDir"] = mainDir;
        settings["TempZipDir"] = mainDir + "ZipTempDir" + Path.DirectorySeparatorChar;
        // Settings are written before the form is built, so the form sees the test values.
        form = new RBF2021.RBF2021();
        form.Show();
    }

    public void Dispose() => form.Close();

    internal static string NewFolder() => Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;

    /// <summary>Picks a new file of that name in the file dialog, or cancels it; gives its path.</summary>
    private string ChooseFile(string name, bool cancel = false)
    {
        var path = Path.Combine(NewFolder(), name);
        File.WriteAllText(path, "content of " + name);
        // The timer starts before the click so it can tick inside the dialog's message loop while
        // PerformClick has not yet returned.
        var timer = new System.Windows.Forms.Timer { Interval = 100 };
        timer.Tick += (s, e) =>
        {
            // The dialog is the last open form that is not an RBF2021; while it is not open yet,
            // the tick returns and the next tick tries again.
            var dialog = Application.OpenForms.Cast<Form>().LastOrDefault(f => !(f is RBF2021.RBF2021));
            if (dialog == null) return;
            timer.Stop();
            // The file-name box is taken as the only drop-down ComboBox; Single throws if there
            // are none or several.
            dialog.Controls.OfType<ComboBox>().Single(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = path;
            (cancel ? dialog.CancelButton : dialog.AcceptButton).PerformClick();
        };
        timer.Start();
        form.Button_File.PerformClick();
        return path;
    }

    /// <summary>
    /// The pattern is a regex fragment; a match looks like "report_12345678901234.zip", and Single
    /// fails unless exactly one file matches.
    /// </summary>
    private string UploadedAs(string pattern) =>
        Directory.GetFiles(ftp.Root).Single(f => Regex.IsMatch(Path.GetFileName(f), "^" + pattern + @"_\d{14}\.zip$"));

    [Fact]
    public void StartShowsTheReadyWindow()
    {
        string title = null, status = null;
        // Main is run on its own STA thread because Run blocks until the main form closes; the
        // timer closes the newly started form, which ends Run so Join returns.
        var thread = new Thread(() =>
        {
            var timer = new System.Windows.Forms.Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                timer.Stop();
                // Excludes the form built by the constructor, so only the window opened by Main is
                // read.
                var started = Application.OpenForms.OfType<RBF2021.RBF2021>().Single(f => f != form);
                title = started.Text;
                status = started.Label_Status.Text;
                started.Close();
            };
            timer.Start();
            typeof(RBF2021.RBF2021).Assembly.EntryPoint.Invoke(null, new object[] { new string[0] });
        });
        thread.SetApartmentState(ApartmentState.STA);
        thread.Start();
        thread.Join();
        Assert.Equal("RBF2021", title);
        Assert.Equal("Ready", status);
    }

    [Fact]
    public void SelectFileShowsTheChosenPathAndOpensInTheBaseFolder()
    {
        var path = ChooseFile("notes.txt");
        Assert.Equal(path, form.LocalFileName_F.Text);
        Assert.Equal(mainDir, form.OpenFileDialog1.InitialDirectory);
    }

    [Fact]
    public void UploadWithoutFileAsksForOne()
    {
        form.Button_Upload.PerformClick();
        Assert.Equal("File Required", form.Label_Status.Text);
        Assert.True(form.Button_Upload.Visible);
        ChooseFile("cancelled.txt", cancel: true);
        form.Button_Upload.PerformClick();
        Assert.Equal("", form.LocalFileName_F.Text);
        Assert.Equal("File Required", form.Label_Status.Text);
        Assert.True(form.Button_Upload.Visible);
    }

    [Fact]
    public void UploadZipsTheFileAndSendsItOverFtp()
    {
        ChooseFile("report.v2.txt");
        form.Button_Upload.PerformClick();
        // The archive is named "report" although the file is "report.v2.txt", while the entry
        // inside keeps the full name.
        using (var zip = ZipFile.OpenRead(UploadedAs("report")))
        using (var entry = new StreamReader(zip.Entries.Single(e => e.FullName == "report.v2.txt").Open()))
            Assert.Equal("content of report.v2.txt", entry.ReadToEnd());
        Assert.False(File.Exists(mainDir + "report.zip"));
        Assert.Equal("Completed - Close App", form.Label_Status.Text);
    }

    [Fact]
    public void ArchiveLeftByAnEarlierRunIsReplaced()
    {
        // A non-zip file already sits where the archive will go; the single-entry check shows it
        // was replaced, not added to.
        File.WriteAllText(mainDir + "data.zip", "left over");
        ChooseFile("data.txt");
        form.Button_Upload.PerformClick();
        using (var zip = ZipFile.OpenRead(UploadedAs("data")))
            Assert.Equal("data.txt", zip.Entries.Single().FullName);
    }

    [Fact]
    public void NameWithoutDotIsKeptWhole()
    {
        ChooseFile("README");
        form.Button_Upload.PerformClick();
        Assert.NotNull(UploadedAs("README"));
    }
}
