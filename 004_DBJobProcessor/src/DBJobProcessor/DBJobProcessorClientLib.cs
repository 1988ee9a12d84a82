/*
 * Wraps a DBJobClientLib job processor behind the Connection interface. It turns the processor's
 * string replies into exceptions and its text results into arrays. Every call except CreateGuid
 * passes the reply through CheckResult, which throws DBJobProcessorException carrying the reply
 * unless it starts with "OK". Values returned through ref parameters are then parsed into arrays:
 * CreateIdArray handles space-separated id lists, GetJobStatus handles tab-separated status
 * records, and Files and GetJobNames handle comma-separated lists. One processor object per
 * ConnectionImpl is shared by all of its methods.
 */
using System;

using DBJobClientLib;

namespace DBJobProcessor
{
    /// <summary>
    /// Raised by ConnectionImpl when a processor reply does not start with "OK"; its message is
    /// that reply unchanged.
    /// </summary>
    public class DBJobProcessorException : System.SystemException
    {
        public DBJobProcessorException(string message) : base(message)
        {
        }
    }

    /// <summary>
    /// Job operations as seen by callers; ConnectionImpl implements them on top of DBJobClientLib.
    /// </summary>
    public interface Connection
    {
        void Connect(string server, string port, string username, string password);
        void Disconnect();
        int CreateJob(string name, string tag, string description);
        void DeleteJob(int id);
        void StartJob(int id);
        void StopJob(int id);
        void GetJobStatus(ref int[] id, out string[] name, out string[] tag, out string[] description, out string[] status, out string[] message, out string[] applicationMessage, out string[] created, out string[] started, out string[] finished);
        void SetParameter(int id, string name, string value);
        void PutFile(int id, string name, string path);
        void GetFile(int id, string name, string path);
        string[] Files(int id);
        int[] GetJobs();
        int[] GetJobsByName(string name);
        int[] GetJobsByTag(string tag);
        string[] GetJobNames();
        void RunScript(int id, string script);
        int GetMaxJobCount();
        void SetMaxJobCount(int count);
        string CreateGuid();
    }

    public class ConnectionImpl : Connection
    {
        /// <summary>
        /// Created with the ConnectionImpl and used by every method, so all calls on one instance
        /// go to the same processor object.
        /// </summary>
        private readonly DBJobClientLib.DBJobProcessor _jobProcessor =
            new DBJobClientLib.DBJobProcessorClass();

        /// <summary>
        /// Only the first two characters are compared, so replies such as "OK" or "OK done" both
        /// pass, and any other reply becomes the exception message as-is.
        /// </summary>
        private void CheckResult(string result)
        {
            if (result.Substring(0, 2) != "OK")
                throw new DBJobProcessorException(result);
        }

        /// <summary>
        /// Parses a space-separated id list: "3 7 12" becomes {3, 7, 12}, and an empty or all-blank
        /// string gives an empty array.
        /// </summary>
        private int[] CreateIdArray(string s)
        {
            s = s.Trim();

            int[] a;

            if (s == "")
                a = new int[0];
            else
            {
                string[] strIdList;
                strIdList = s.Trim().Split(' ');
                a = new int[strIdList.Length];
                for (int i = 0; i < strIdList.Length; i++)
                    a[i] = Convert.ToInt32(strIdList[i]);
            }

            return a;
        }

        public void Connect(string server, string port, string username, string password)
        {
            CheckResult(_jobProcessor.Connect(server, port, username, password));
        }
        public void Disconnect()
        {
            CheckResult(_jobProcessor.Disconnect());
        }
        public int CreateJob(string name, string tag, string description)
        {
            int id = 0;
            CheckResult(_jobProcessor.CreateJob(name, tag, description, ref id));
            return id;
        }
        public void DeleteJob(int id)
        {
            CheckResult(_jobProcessor.DeleteJob(id));
        }
        public void StartJob(int id)
        {
            CheckResult(_jobProcessor.StartJob(id));
        }
        public void StopJob(int id)
        {
            CheckResult(_jobProcessor.StopJob(id));
        }
        /// <summary>
        /// Queries several jobs in one call. Ids {2, 5} are sent as "2 5". The reply is one
        /// tab-separated stream in which each found job takes ten fields: its id, then name, tag,
        /// description, status, message, application message, created, started and finished.
        /// </summary>
        public void GetJobStatus(ref int[] id, out string[] name, out string[] tag, out string[] description, out string[] status, out string[] message, out string[] applicationMessage, out string[] created, out string[] started, out string[] finished)
        {
            string result = null;
            string strId = "";
            string ts = "";
            for (int i = 0; i < id.Length; i++)
            {
                strId += ts + id[i];
                ts = " ";
            }
            CheckResult(_jobProcessor.GetJobStatus(strId, ref result));
            string[] jobs = result == "" ? new string[0] : result.Split('\t');
            name = new string[id.Length];
            tag = new string[id.Length];
            description = new string[id.Length];
            status = new string[id.Length];
            message = new string[id.Length];
            applicationMessage = new string[id.Length];
            created = new string[id.Length];
            started = new string[id.Length];
            finished = new string[id.Length];

            // Merge walk that expects both id and the reply records in ascending order. Ids below
            // the current record's id get empty strings, and a matching id takes that record's
            // nine fields. With ids {2, 5} and only job 5 in the reply, entry 0 is all "" and
            // entry 1 holds job 5's values. Ids still left once the reply is used up keep null
            // entries.
            int jobIdx = 0;
            for (int i = 0; i < id.Length && jobIdx < jobs.Length; )
            {
                while (i < id.Length && id[i] < int.Parse(jobs[jobIdx]))
                {
                    name[i] = "";
                    tag[i] = "";
                    description[i] = "";
                    status[i] = "";
                    message[i] = "";
                    applicationMessage[i] = "";
                    created[i] = "";
                    started[i] = "";
                    finished[i] = "";
                    i++;
                }

                if (int.Parse(jobs[jobIdx]) == id[i])
                {
                    // Steps past the record's id field before reading the nine values in order.
                    jobIdx++;
                    name[i] = jobs[jobIdx++];
                    tag[i] = jobs[jobIdx++];
                    description[i] = jobs[jobIdx++];
                    status[i] = jobs[jobIdx++];
                    message[i] = jobs[jobIdx++];
                    applicationMessage[i] = jobs[jobIdx++];
                    created[i] = jobs[jobIdx++];
                    started[i] = jobs[jobIdx++];
                    finished[i] = jobs[jobIdx++];
                    i++;
                }
            }
        }
        public void SetParameter(int id, string name, string value)
        {
            CheckResult(_jobProcessor.SetParameter(id, name, value));
        }
        public void PutFile(int id, string name, string path)
        {
            CheckResult(_jobProcessor.PutFile(id, name, path));
        }
        public void GetFile(int id, string name, string path)
        {
            CheckResult(_jobProcessor.GetFile(id, name, path));
        }
        public string[] Files(int id)
        {
            string result = null;
            CheckResult(_jobProcessor.Files(id, ref result));
            // The reply is comma-separated with optional spaces and quotes, so ` "a.txt", "b.txt"`
            // yields "a.txt" and "b.txt".
            string[] fileTable = result.Split(',');
            // Remove quotes.
            for (int i = 0; i < fileTable.Length; i++)
                fileTable[i] = fileTable[i].TrimStart(' ', '\"').TrimEnd(' ', '\"');
            return fileTable;
        }
        public int[] GetJobs()
        {
            string result = null;
            CheckResult(_jobProcessor.GetJobs(ref result));
            return CreateIdArray(result);
        }

        public int[] GetJobsByName(string name)
        {
            string result = null;
            CheckResult(_jobProcessor.GetJobsByName(name, ref result));
            return CreateIdArray(result);
        }

        public int[] GetJobsByTag(string tag)
        {
            string result = null;
            CheckResult(_jobProcessor.GetJobsByTag(tag, ref result));
            return CreateIdArray(result);
        }

        public string[] GetJobNames()
        {
            string result = null;
            CheckResult(_jobProcessor.GetJobNames(ref result));
            // Unlike Files, names are only split, so any spaces or quotes around them are kept.
            string[] nameTable = result.Split(',');
            return nameTable;
        }
        public void RunScript(int id, string script)
        {
            CheckResult(_jobProcessor.RunScript(id, script));
        }
        public int GetMaxJobCount()
        {
            int count = 0;
            CheckResult(_jobProcessor.GetMaxJobCount(ref count));
            return count;
        }
        public void SetMaxJobCount(int count)
        {
            CheckResult(_jobProcessor.SetMaxJobCount(count));
        }
        public string CreateGuid()
        {
            // Not passed through CheckResult; the processor's string is returned as it comes.
            return _jobProcessor.CreateGUID();
        }
    }
}
