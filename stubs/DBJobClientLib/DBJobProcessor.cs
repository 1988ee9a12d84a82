// Stand-in for the COM job-server client library DBJobClientLib (interface DBJobProcessor, coclass
// DBJobProcessorClass), which talks to the job server "DBJobServer" that hands simulations to
// other machines. Neither is in the tree. This stand-in keeps each server's jobs, parameters,
// files and status in a folder of this machine and runs no simulations:
//
//   <root>\<server>_<port>\users.txt            one "user,password" line per account
//   <root>\<server>_<port>\settings.txt         MAXJOBCOUNT=n
//   <root>\<server>_<port>\jobs\<id>\job.txt     NAME=, TAG=, DESCRIPTION=, STATUS=, MESSAGE=,
//                                                APPLICATIONMESSAGE=, CREATED=, STARTED=, FINISHED=
//   <root>\<server>_<port>\jobs\<id>\parameters.txt, script.txt, files\<name>
//
// <root> is the folder named by the environment variable DBJOBSERVER_FOLDER, else
// <LocalApplicationData>\DBJobServer. A server exists when its folder does. StartJob queues a job
// (READY); the machine that runs it reports STARTED, FINISHED or FAILED by writing job.txt.
// Every method answers "OK..." or "ERROR: <reason>".
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace DBJobClientLib
{
    public interface DBJobProcessor
    {
        string Connect(string server, string port, string user, string password);
        string Disconnect();
        string CreateJob(string name, string tag, string description, ref int id);
        string DeleteJob(int id);
        string StartJob(int id);
        string StopJob(int id);
        string GetJobStatus(string ids, ref string result);
        string SetParameter(int id, string name, string value);
        string PutFile(int id, string name, string path);
        string GetFile(int id, string name, string path);
        string Files(int id, ref string result);
        string GetJobs(ref string result);
        string GetJobsByName(string name, ref string result);
        string GetJobsByTag(string tag, ref string result);
        string GetJobNames(ref string result);
        string RunScript(int id, string script);
        string GetMaxJobCount(ref int count);
        string SetMaxJobCount(int count);
        string CreateGUID();
    }

    public class DBJobProcessorClass : DBJobProcessor
    {
        private static readonly object Lock = new object();
        private static readonly string[] StatusFields =
            { "NAME", "TAG", "DESCRIPTION", "STATUS", "MESSAGE", "APPLICATIONMESSAGE", "CREATED", "STARTED", "FINISHED" };

        private string _serverFolder;

        public static string RootFolder
        {
            get
            {
                var folder = Environment.GetEnvironmentVariable("DBJOBSERVER_FOLDER");
                return string.IsNullOrEmpty(folder)
                    ? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DBJobServer")
                    : folder;
            }
        }

        private static string Now
        {
            get { return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"); }
        }

        public string Connect(string server, string port, string user, string password)
        {
            var folder = Path.Combine(RootFolder, server + "_" + port);
            var users = Path.Combine(folder, "users.txt");
            if (!File.Exists(users))
                return "ERROR: no job server at " + server + ":" + port;
            lock (Lock)
            {
                if (!File.ReadAllLines(users).Any(line => line.Trim() == user + "," + password))
                    return "ERROR: user name or password not accepted by " + server + ":" + port;
            }
            _serverFolder = folder;
            return "OK";
        }

        public string Disconnect()
        {
            if (_serverFolder == null)
                return "ERROR: not connected";
            _serverFolder = null;
            return "OK";
        }

        public string CreateJob(string name, string tag, string description, ref int id)
        {
            if (_serverFolder == null)
                return "ERROR: not connected";
            lock (Lock)
            {
                var ids = JobIds();
                id = ids.Count == 0 ? 1 : ids.Max() + 1;
                Directory.CreateDirectory(Path.Combine(JobFolder(id), "files"));
                WriteValues(Path.Combine(JobFolder(id), "job.txt"), new Dictionary<string, string>
                {
                    { "NAME", name }, { "TAG", tag }, { "DESCRIPTION", description }, { "STATUS", "CREATED" },
                    { "MESSAGE", "" }, { "APPLICATIONMESSAGE", "" }, { "CREATED", Now }, { "STARTED", "" }, { "FINISHED", "" }
                });
            }
            return "OK";
        }

        public string DeleteJob(int id)
        {
            var error = CheckJob(id);
            if (error != null)
                return error;
            lock (Lock)
                Directory.Delete(JobFolder(id), true);
            return "OK";
        }

        public string StartJob(int id)
        {
            return ChangeStatus(id, new[] { "CREATED" }, "READY", "Waiting for a machine");
        }

        public string StopJob(int id)
        {
            return ChangeStatus(id, new[] { "READY", "STARTED" }, "STOPPED", "Stopped by user");
        }

        public string GetJobStatus(string ids, ref string result)
        {
            if (_serverFolder == null)
                return "ERROR: not connected";
            var records = new List<string>();
            lock (Lock)
            {
                foreach (var id in ParseIds(ids).Where(i => Directory.Exists(JobFolder(i))).Distinct().OrderBy(i => i))
                {
                    var values = ReadValues(Path.Combine(JobFolder(id), "job.txt"));
                    records.Add(id.ToString());
                    records.AddRange(StatusFields.Select(f => values.ContainsKey(f) ? values[f] : ""));
                }
            }
            result = string.Join("\t", records);
            return "OK";
        }

        public string SetParameter(int id, string name, string value)
        {
            var error = CheckJob(id);
            if (error != null)
                return error;
            lock (Lock)
            {
                var file = Path.Combine(JobFolder(id), "parameters.txt");
                var values = ReadValues(file);
                values[name] = value;
                WriteValues(file, values);
            }
            return "OK";
        }

        public string PutFile(int id, string name, string path)
        {
            var error = CheckJob(id);
            if (error != null)
                return error;
            if (!File.Exists(path))
                return "ERROR: file " + path + " not found";
            lock (Lock)
                File.Copy(path, Path.Combine(JobFolder(id), "files", name), true);
            return "OK";
        }

        public string GetFile(int id, string name, string path)
        {
            var error = CheckJob(id);
            if (error != null)
                return error;
            var source = Path.Combine(JobFolder(id), "files", name);
            if (!File.Exists(source))
                return "ERROR: job " + id + " has no file " + name;
            try
            {
                lock (Lock)
                    File.Copy(source, path, true);
            }
            catch (Exception e)
            {
                return "ERROR: " + e.Message;
            }
            return "OK";
        }

        public string Files(int id, ref string result)
        {
            var error = CheckJob(id);
            if (error != null)
                return error;
            lock (Lock)
                result = string.Join(",", Directory.GetFiles(Path.Combine(JobFolder(id), "files"))
                    .Select(f => "\"" + Path.GetFileName(f) + "\"").OrderBy(f => f));
            return "OK";
        }

        public string GetJobs(ref string result)
        {
            return FindJobs(values => true, ref result);
        }

        public string GetJobsByName(string name, ref string result)
        {
            return FindJobs(values => values["NAME"] == name, ref result);
        }

        public string GetJobsByTag(string tag, ref string result)
        {
            return FindJobs(values => values["TAG"] == tag, ref result);
        }

        public string GetJobNames(ref string result)
        {
            if (_serverFolder == null)
                return "ERROR: not connected";
            lock (Lock)
                result = string.Join(",", JobIds().Select(i => ReadValues(Path.Combine(JobFolder(i), "job.txt"))["NAME"])
                    .Distinct().OrderBy(n => n));
            return "OK";
        }

        public string RunScript(int id, string script)
        {
            var error = CheckJob(id);
            if (error != null)
                return error;
            lock (Lock)
                File.WriteAllText(Path.Combine(JobFolder(id), "script.txt"), script);
            return "OK";
        }

        public string GetMaxJobCount(ref int count)
        {
            if (_serverFolder == null)
                return "ERROR: not connected";
            lock (Lock)
            {
                var values = ReadValues(Path.Combine(_serverFolder, "settings.txt"));
                count = values.ContainsKey("MAXJOBCOUNT") ? int.Parse(values["MAXJOBCOUNT"]) : Environment.ProcessorCount;
            }
            return "OK";
        }

        public string SetMaxJobCount(int count)
        {
            if (_serverFolder == null)
                return "ERROR: not connected";
            if (count < 1)
                return "ERROR: the job count must be at least 1";
            lock (Lock)
            {
                var file = Path.Combine(_serverFolder, "settings.txt");
                var values = ReadValues(file);
                values["MAXJOBCOUNT"] = count.ToString();
                WriteValues(file, values);
            }
            return "OK";
        }

        public string CreateGUID()
        {
            return Guid.NewGuid().ToString("B").ToUpperInvariant();
        }

        private string ChangeStatus(int id, string[] from, string to, string message)
        {
            var error = CheckJob(id);
            if (error != null)
                return error;
            lock (Lock)
            {
                var file = Path.Combine(JobFolder(id), "job.txt");
                var values = ReadValues(file);
                if (!from.Contains(values["STATUS"]))
                    return "ERROR: job " + id + " is " + values["STATUS"];
                values["STATUS"] = to;
                values["MESSAGE"] = message;
                WriteValues(file, values);
            }
            return "OK";
        }

        private string FindJobs(Func<Dictionary<string, string>, bool> match, ref string result)
        {
            if (_serverFolder == null)
                return "ERROR: not connected";
            lock (Lock)
                result = string.Join(" ", JobIds().Where(i => match(ReadValues(Path.Combine(JobFolder(i), "job.txt")))));
            return "OK";
        }

        private string CheckJob(int id)
        {
            if (_serverFolder == null)
                return "ERROR: not connected";
            if (!Directory.Exists(JobFolder(id)))
                return "ERROR: no job " + id;
            return null;
        }

        private string JobFolder(int id)
        {
            return Path.Combine(_serverFolder, "jobs", id.ToString());
        }

        private List<int> JobIds()
        {
            var jobs = Path.Combine(_serverFolder, "jobs");
            if (!Directory.Exists(jobs))
                return new List<int>();
            int id;
            return Directory.GetDirectories(jobs).Select(Path.GetFileName)
                .Where(n => int.TryParse(n, out id)).Select(int.Parse).OrderBy(i => i).ToList();
        }

        private static IEnumerable<int> ParseIds(string ids)
        {
            int id;
            return ids.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries)
                .Where(s => int.TryParse(s, out id)).Select(int.Parse);
        }

        private static Dictionary<string, string> ReadValues(string file)
        {
            var values = new Dictionary<string, string>();
            if (File.Exists(file))
            {
                foreach (var line in File.ReadAllLines(file))
                {
                    var equals = line.IndexOf('=');
                    if (equals > 0)
                        values[line.Substring(0, equals)] = line.Substring(equals + 1);
                }
            }
            return values;
        }

        private static void WriteValues(string file, Dictionary<string, string> values)
        {
            File.WriteAllLines(file, values.Select(v => v.Key + "=" + (v.Value ?? "").Replace("\t", " ").Replace("\r", " ").Replace("\n", " ")));
        }
    }
}
