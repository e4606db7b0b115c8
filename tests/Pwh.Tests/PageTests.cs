/*
 * Runs end-to-end xUnit checks on the compiled pages, the signup page's insert into the device
 * database, pwhcomp's generated page and the bradara server. Pages are called through
 * HTTPPage.Init with query text; the pwhcomp output is compiled and run by reflection; bradara
 * runs as a process and is reached over HTTP on port 8080.
 */
using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading;
using Xunit;

public class PageTests
{
    /// <summary>
    /// Build output folder, from which the tests copy or load config files, template.cs,
    /// pwhcomp.exe and the assemblies.
    /// </summary>
    static readonly string Bin = AppDomain.CurrentDomain.BaseDirectory;

    static string NewFolder()
    {
        // The N format gives 32 hex digits without hyphens, so each call yields a distinct folder
        // and tests never share files.
        string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        return dir;
    }

    [Fact]
    public void HelloWorldGreetsTheNamesOrAsksForThem()
    {
        // In query text a plus decodes to a space, so Ann+Marie is greeted as Ann Marie; empty
        // input leaves the names unset and shows the prompt.
        Assert.Contains("Hello Ann Marie Lee!!!!", new CB_EX_HelloWorld.HTTPPage().Init("firstname=Ann+Marie&lastname=Lee", ""));
        Assert.Contains("Please enter your first and last name", new CB_EX_HelloWorld.HTTPPage().Init("", ""));
    }

    [Fact]
    public void SignupStoresTheProspectInTheDeviceDatabase()
    {
        // The device database in a new folder, made by the setup program, with the device's
        // MZ_config.xml (which names its password) where the start command lays it.
        Directory.CreateDirectory("/Program Files/bradara/FenriVex");
        File.Copy(Path.Combine(Bin, "MZ_config.xml"), "/Program Files/bradara/FenriVex/MZ_config.xml", true);
        string db = Path.Combine(NewFolder(), "mz_db.sdf");
        // Points the private static db field of both MZ_Util classes at the new file, so the setup
        // code and the page's business objects open the same database.
        foreach (Type t in new[] { typeof(FenriVex.PPC.Setup.MZ_Util), typeof(FenriVex.PPC.BusinessObjects.MZ_Util) })
            t.GetField("db", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, db);
        Assert.True(new FenriVex.PPC.Setup.MZ_Util().InitializeDB());

        Assert.Contains("Enter information:", new CB_EX_signup.HTTPPage().Init("", ""));
        // %27 and %40 decode to an apostrophe and @; the page shows the apostrophe HTML-encoded as
        // &#39; while the stored row keeps it raw.
        string html = new CB_EX_signup.HTTPPage().Init("datacomplete=1&lastname=O%27Lee&firstname=Ann+Marie&emailaddress=a%40b.com&creditcard=American+Express&expdatemonth=5&expdateyear=2007", "");
        Assert.Contains("User Ann Marie O&#39;Lee added successfully.", html);
        var row = FenriVex.PPC.DataAccessObjects.SqlCEHelper.ExecuteDataset(new FenriVex.PPC.BusinessObjects.MZ_Util().GetStrConn(), "SELECT * FROM Prospect").Tables[0].Rows[0];
        Assert.Equal(-1, row["Id"]);
        Assert.Equal("O'Lee", row["LastName"]);
        Assert.Equal("a@b.com", row["EmailAddress"]);
        Assert.Equal("American Express", row["CreditCard"]);
        // Math.Abs allows the stored time to fall up to five minutes on either side of now.
        Assert.True(Math.Abs((DateTime.Now - Convert.ToDateTime(row["LastUpdateDate"])).TotalMinutes) < 5);
    }

    [Fact]
    public void PwhcompKeepsEveryCharacterOfThePageText()
    {
        // A page with text around a control, and a tag left open at its end.
        string dir = NewFolder();
        File.Copy(Path.Combine(Bin, "template.cs"), Path.Combine(dir, "template.cs"));
        // The quotes, the CRLF and the unclosed tag must all come through unchanged.
        File.WriteAllText(Path.Combine(dir, "pwhtest.pwh"), "<b>\"Hi\"</b>\r\n<PWH:HTMLCTRL ID=lblMessage></PWH> and <PWH:open");
        string cwd = Environment.CurrentDirectory;
        // pwhcomp is given bare file names, so the current directory is switched to the page
        // folder and restored in finally even if Main throws.
        Environment.CurrentDirectory = dir;
        try
        {
            MethodInfo main = Assembly.LoadFrom(Path.Combine(Bin, "pwhcomp.exe")).GetType("pwhcomp.Compile").GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static);
            main.Invoke(null, new object[] { new[] { "pwhtest.pwh", "HelloWorld", "HelloWorld_CB" } });
        }
        finally { Environment.CurrentDirectory = cwd; }

        // Built beside the code-behind it loads, the page renders its text and the control.
        var refs = new[] { "System.dll", Path.Combine(Bin, "Controls.dll"), Path.Combine(Bin, "ZalsaNor.dll") };
        var built = new Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromFile(new CompilerParameters(refs, Path.Combine(Bin, "CB_EX_pwhtest.dll")), Path.Combine(dir, "CB_EX_pwhtest.cs"));
        Assert.False(built.Errors.HasErrors);
        object page = Assembly.LoadFrom(built.PathToAssembly).CreateInstance("CB_EX_pwhtest.HTTPPage");
        object html = page.GetType().GetMethod("Init").Invoke(page, new object[] { "firstname=A&lastname=B", "" });
        // Exact equality: the control pair is replaced by the greeting and all other text,
        // including the trailing open tag, is kept.
        Assert.Equal("<b>\"Hi\"</b>\r\nHello A B!!!! and <PWH:open", html);
    }

    [Fact]
    public void BradaraServesFilesAndPagesFromItsFolder()
    {
        // bradara's folder with the HelloWorld page and an image.
        string dir = NewFolder();
        foreach (string f in new[] { "bradara.exe", "CB_EX_HelloWorld.dll", "HelloWorld_CB.dll", "Controls.dll", "ZalsaNor.dll" })
            File.Copy(Path.Combine(Bin, f), Path.Combine(dir, f));
        Directory.CreateDirectory(Path.Combine(dir, "images"));
        File.WriteAllText(Path.Combine(dir, "images", "a.gif"), "GIF");
        var start = new ProcessStartInfo("mono", "bradara.exe") { WorkingDirectory = dir, UseShellExecute = false };
        start.EnvironmentVariables["MONO_IOMAP"] = "all";
        using (Process server = Process.Start(start))
        {
            try
            {
                // Polls until the port accepts, 200 ms between tries; once i reaches 50 the filter
                // no longer catches, so the SocketException fails the test after about ten
                // seconds.
                for (int i = 0; ; i++)
                {
                    try { new TcpClient("127.0.0.1", 8080).Close(); break; }
                    catch (SocketException) when (i < 50) { Thread.Sleep(200); }
                }
                var web = new WebClient();
                Assert.Equal("GIF", web.DownloadString("http://127.0.0.1:8080/images/a.gif"));
                Assert.Equal("image/gif", web.ResponseHeaders["Content-Type"]);
                Assert.Equal("GIF", web.DownloadString("http://127.0.0.1:8080/images/a.gif"));
                // The file is read and let go: the server holds it open no longer.
                var fds = Process.Start(new ProcessStartInfo("ls", "-l /proc/" + server.Id + "/fd") { UseShellExecute = false, RedirectStandardOutput = true });
                // /proc/<pid>/fd lists the process's open descriptors as links to their files, so
                // a still-open a.gif would appear in the ls output.
                Assert.DoesNotContain("a.gif", fds.StandardOutput.ReadToEnd());

                // A missing file or page is answered as not found.
                foreach (string missing in new[] { "images/b.gif", "Goodbye.pwh" })
                {
                    var get = (HttpWebRequest)WebRequest.Create("http://127.0.0.1:8080/" + missing);
                    get.Timeout = 10000;
                    var error = Assert.Throws<WebException>(() => get.GetResponse());
                    Assert.Equal(HttpStatusCode.NotFound, ((HttpWebResponse)error.Response).StatusCode);
                }

                // A form posted to an address with a query string: the page sees both.
                web.Headers[HttpRequestHeader.ContentType] = "application/x-www-form-urlencoded";
                // firstname comes from the posted body and lastname from the query string.
                Assert.Contains("Hello Ann Li!!!!", web.UploadString("http://127.0.0.1:8080/HelloWorld.pwh?lastname=Li", "firstname=Ann"));

                // A form whose body arrives after its headers, as a browser may send it.
                using (var client = new TcpClient("127.0.0.1", 8080))
                {
                    NetworkStream s = client.GetStream();
                    // Content-Length 25 is the byte length of the body written below; ReadToEnd
                    // returns only once the server closes the connection.
                    byte[] head = Encoding.ASCII.GetBytes("POST /HelloWorld.pwh HTTP/1.0\r\nContent-Length: 25\r\n\r\n");
                    s.Write(head, 0, head.Length);
                    // The pause sends the body in a separate write, after the server may already
                    // have read the headers.
                    Thread.Sleep(300);
                    byte[] body = Encoding.ASCII.GetBytes("firstname=Ann&lastname=Li");
                    s.Write(body, 0, body.Length);
                    Assert.Contains("Hello Ann Li!!!!", new StreamReader(s).ReadToEnd());
                }
            }
            finally { server.Kill(); }
        }
    }
}
