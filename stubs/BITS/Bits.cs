// Stand-in for System.Net.BITS, the wrapper of the Windows Background Intelligent Transfer
// Service that 021 (QQAutoUpdate) calls. No registry serves it and Linux has no BITS: this one
// holds the jobs in the process and downloads each job's files over HTTP (WebRequest) on a
// background thread, with the calls, states and events that the updater uses.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading;

namespace System.Net.BITS
{
    public enum JobState { Queued, Connecting, Transferring, Suspended, Error, TransientError, Transferred, Acknowledged, Cancelled }

    public enum JobPriority { Foreground, High, Normal, Low }

    public class BITSException : Exception
    {
        public BITSException(string message, Exception inner = null) : base(message, inner) { }
    }

    public class JobError
    {
        public JobError(string description) { Description = description; }
        public string Description { get; private set; }
    }

    public class JobEventArgs : EventArgs
    {
        public JobEventArgs(Job job) { Job = job; }
        public Job Job { get; private set; }
    }

    public class JobModificationEventArgs : JobEventArgs { public JobModificationEventArgs(Job job) : base(job) { } }

    public class JobTransferredEventArgs : JobEventArgs { public JobTransferredEventArgs(Job job) : base(job) { } }

    public class JobErrorEventArgs : JobEventArgs
    {
        public JobErrorEventArgs(Job job, JobError error) : base(job) { Error = error; }
        public JobError Error { get; private set; }
    }

    public class FileTransferredEventArgs : JobEventArgs
    {
        public FileTransferredEventArgs(Job job) : base(job) { }
    }

    /// <summary>Bytes done and total of a file or a whole job.</summary>
    public class Progress
    {
        internal Progress(long transferred, long total) { BytesTransferred = transferred; BytesTotal = total; }
        internal long BytesTransferred { get; private set; }
        internal long BytesTotal { get; private set; }
        public float PercentComplete
        {
            get { return BytesTotal > 0 ? (float)(BytesTransferred * 100.0 / BytesTotal) : 0f; }
        }
    }

    /// <summary>One remote file of a job and the local file it lands in once the job completes.</summary>
    public class File
    {
        internal long Transferred, Total = -1;
        internal bool Done;

        public File(string remoteFileName, string localFileName)
        {
            RemoteFileName = remoteFileName;
            LocalFileName = localFileName;
        }

        public string RemoteFileName { get; private set; }
        public string LocalFileName { get; private set; }
        /// <summary>Where the bytes go until the job is completed.</summary>
        public string TemporaryName { get { return LocalFileName + ".bits.tmp"; } }
        public Progress FileProgress { get { return new Progress(Transferred, Done ? Transferred : Total); } }

        internal bool SameAs(string remote, string local)
        {
            return string.Equals(RemoteFileName, remote, StringComparison.OrdinalIgnoreCase)
                && string.Equals(LocalFileName, local, StringComparison.OrdinalIgnoreCase);
        }
    }

    public class FileCollection : IEnumerable<File>
    {
        private readonly List<File> m_files = new List<File>();
        private readonly Job m_job;

        internal FileCollection(Job job) { m_job = job; }

        public int Count { get { lock (m_files) return m_files.Count; } }
        public File this[int index] { get { lock (m_files) return m_files[index]; } }

        public bool Contains(File file) { return file != null && Contains(file.RemoteFileName, file.LocalFileName); }
        public bool Contains(string remoteFileName, string localFileName)
        {
            lock (m_files) return m_files.Any(f => f.SameAs(remoteFileName, localFileName));
        }

        public void Add(File file)
        {
            if (m_job.State == JobState.Acknowledged || m_job.State == JobState.Cancelled)
                throw new BITSException("The job is completed or cancelled; no file can be added.");
            lock (m_files) m_files.Add(file);
        }

        public void Remove(File file)
        {
            lock (m_files) m_files.RemoveAll(f => ReferenceEquals(f, file) || f.SameAs(file.RemoteFileName, file.LocalFileName));
        }

        internal File[] ToArray() { lock (m_files) return m_files.ToArray(); }

        public IEnumerator<File> GetEnumerator() { return ((IEnumerable<File>)ToArray()).GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>A download job: created suspended, started by Resume, finished by Complete.</summary>
    public class Job : IDisposable
    {
        private readonly object m_lock = new object();
        private Thread m_worker;
        private volatile int m_run;
        private JobState m_state = JobState.Suspended;

        public Job()
        {
            Id = Guid.NewGuid();
            DisplayName = string.Empty;
            Priority = JobPriority.Normal;
            Files = new FileCollection(this);
        }

        public Guid Id { get; private set; }
        public string DisplayName { get; set; }
        /// <summary>
        /// Priority is kept, but this stub's transfer never reads it, whereas BITS uses a job's
        /// priority to order and throttle its transfers.
        /// </summary>
        public JobPriority Priority { get; set; }
        public FileCollection Files { get; private set; }
        public JobState State { get { return m_state; } }
        internal JobError Error { get; private set; }

        public Progress Progress
        {
            get
            {
                var files = Files.ToArray();
                if (files.Length == 0) return new Progress(0, 0);
                long done = files.Sum(f => f.Transferred);
                long total = files.Any(f => f.Total < 0 && !f.Done) ? -1 : files.Sum(f => f.Done ? f.Transferred : f.Total);
                return new Progress(done, total);
            }
        }

        public bool CanResume { get { return m_state == JobState.Suspended || m_state == JobState.Error || m_state == JobState.TransientError; } }
        public bool CanSuspend { get { return m_state == JobState.Queued || m_state == JobState.Connecting || m_state == JobState.Transferring || m_state == JobState.TransientError || m_state == JobState.Suspended; } }
        public bool CanComplete { get { return m_state != JobState.Acknowledged && m_state != JobState.Cancelled; } }
        public bool CanCancel { get { return m_state != JobState.Acknowledged && m_state != JobState.Cancelled; } }

        /// <summary>Starts (or restarts) the transfer of the files not yet transferred.</summary>
        public void Resume()
        {
            lock (m_lock)
            {
                if (!CanResume) throw new BITSException("The job cannot be resumed in state " + m_state + ".");
                if (Files.Count == 0) throw new BITSException("The job has no files to transfer.");
                StopWorker();
                Error = null;
                SetState(JobState.Queued);
                int run = m_run;
                m_worker = new Thread(() => Transfer(run)) { IsBackground = true, Name = "BITS " + DisplayName };
                m_worker.Start();
            }
        }

        public void Suspend()
        {
            lock (m_lock)
            {
                if (m_state == JobState.Suspended) return;
                if (!CanSuspend) throw new BITSException("The job cannot be suspended in state " + m_state + ".");
                StopWorker();
                SetState(JobState.Suspended);
            }
        }

        /// <summary>
        /// Ends the job: the files transferred in full move to their local names, what is left
        /// of the others is deleted.
        /// </summary>
        public void Complete()
        {
            lock (m_lock)
            {
                if (!CanComplete) throw new BITSException("The job cannot be completed in state " + m_state + ".");
                StopWorker();
                foreach (var f in Files)
                {
                    if (!System.IO.File.Exists(f.TemporaryName)) continue;
                    if (!f.Done) { System.IO.File.Delete(f.TemporaryName); continue; }
                    if (System.IO.File.Exists(f.LocalFileName)) System.IO.File.Delete(f.LocalFileName);
                    System.IO.File.Move(f.TemporaryName, f.LocalFileName);
                }
                m_state = JobState.Acknowledged;
                Manager.Forget(this);
            }
        }

        /// <summary>Stops the job and deletes what it downloaded so far.</summary>
        public void Cancel()
        {
            lock (m_lock)
            {
                if (!CanCancel) throw new BITSException("The job cannot be cancelled in state " + m_state + ".");
                StopWorker();
                foreach (var f in Files)
                    if (System.IO.File.Exists(f.TemporaryName)) System.IO.File.Delete(f.TemporaryName);
                m_state = JobState.Cancelled;
                Manager.Forget(this);
            }
        }

        public void Dispose() { }

        public override string ToString() { return DisplayName + " (" + m_state + ")"; }

        private void StopWorker()
        {
            var worker = m_worker;
            m_worker = null;
            m_run++;
            if (worker != null && worker != Thread.CurrentThread) worker.Join(5000);
        }

        private void SetState(JobState state)
        {
            m_state = state;
            Manager.Raise(this, (m, j) => m.RaiseModification(j));
        }

        private void Transfer(int run)
        {
            try
            {
                foreach (var f in Files)
                {
                    if (f.Done) continue;
                    if (run != m_run) return;
                    SetState(JobState.Connecting);
                    // Each file not yet done starts again from byte 0. A resumed job therefore
                    // downloads a half-done file again, whereas BITS continues an interrupted file
                    // from where it stopped.
                    f.Transferred = 0;
                    var dir = Path.GetDirectoryName(Path.GetFullPath(f.LocalFileName));
                    if (!Directory.Exists(dir)) Directory.CreateDirectory(dir);
                    var request = WebRequest.Create(f.RemoteFileName);
                    using (var response = request.GetResponse())
                    using (var input = response.GetResponseStream())
                    using (var output = new FileStream(f.TemporaryName, FileMode.Create, FileAccess.Write))
                    {
                        // A response without a length leaves Total at -1 and still downloads in
                        // this stub, whereas BITS needs the server to report the file's size and
                        // to support range requests.
                        f.Total = response.ContentLength;
                        SetState(JobState.Transferring);
                        var buffer = new byte[81920];
                        int read;
                        var lastReport = DateTime.MinValue;
                        while ((read = input.Read(buffer, 0, buffer.Length)) > 0)
                        {
                            if (run != m_run) return;
                            output.Write(buffer, 0, read);
                            f.Transferred += read;
                            if ((DateTime.Now - lastReport).TotalMilliseconds > 250)
                            {
                                lastReport = DateTime.Now;
                                Manager.Raise(this, (m, j) => m.RaiseModification(j));
                            }
                        }
                    }
                    f.Total = f.Transferred;
                    f.Done = true;
                    Manager.Raise(this, (m, j) => m.RaiseFileTransferred(j));
                }
                if (run != m_run) return;
                m_state = JobState.Transferred;
                Manager.Raise(this, (m, j) => m.RaiseModification(j));
                Manager.Raise(this, (m, j) => m.RaiseTransferred(j));
            }
            catch (Exception ex)
            {
                if (run != m_run) return;
                // In this stub, any exception puts the job straight into Error and stops the
                // transfer, and it never enters TransientError or retries, whereas BITS retries
                // transient network errors on its own until its timeout.
                Error = new JobError(ex.Message);
                m_state = JobState.Error;
                Manager.Raise(this, (m, j) => m.RaiseError(j, Error));
            }
        }
    }

    /// <summary>The jobs of this process's transfer service, shared by every Manager.</summary>
    public class JobCollection : IEnumerable<Job>
    {
        /// <summary>
        /// The jobs live only in this static list, so they vanish when the process exits and no
        /// other process sees them, unlike BITS, which keeps jobs across restarts.
        /// </summary>
        internal static readonly List<Job> All = new List<Job>();

        public int Count { get { lock (All) return All.Count; } }
        public bool Contains(Job job) { lock (All) return All.Contains(job); }
        public void Add(Job job) { lock (All) if (!All.Contains(job)) All.Add(job); }
        public void Remove(Job job) { lock (All) All.Remove(job); }

        public IEnumerator<Job> GetEnumerator() { Job[] jobs; lock (All) jobs = All.ToArray(); return ((IEnumerable<Job>)jobs).GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>Lists the jobs and raises their events while it is not disposed.</summary>
    public class Manager : Component, ISupportInitialize
    {
        private static readonly List<Manager> s_live = new List<Manager>();

        public Manager()
        {
            Jobs = new JobCollection();
            lock (s_live) s_live.Add(this);
        }

        public JobCollection Jobs { get; private set; }

        public event EventHandler<JobErrorEventArgs> OnError;
        public event EventHandler<FileTransferredEventArgs> OnFileTransferred;
        public event EventHandler<JobModificationEventArgs> OnModification;
        public event EventHandler<JobTransferredEventArgs> OnTransferred;

        public void BeginInit() { }
        public void EndInit() { }

        protected override void Dispose(bool disposing)
        {
            lock (s_live) s_live.Remove(this);
            base.Dispose(disposing);
        }

        internal void RaiseError(Job job, JobError error) { OnError?.Invoke(this, new JobErrorEventArgs(job, error)); }
        internal void RaiseFileTransferred(Job job) { OnFileTransferred?.Invoke(this, new FileTransferredEventArgs(job)); }
        internal void RaiseModification(Job job) { OnModification?.Invoke(this, new JobModificationEventArgs(job)); }
        internal void RaiseTransferred(Job job) { OnTransferred?.Invoke(this, new JobTransferredEventArgs(job)); }

        /// <summary>Events reach the live managers only for jobs added to the service.</summary>
        internal static void Raise(Job job, Action<Manager, Job> raise)
        {
            if (!new JobCollection().Contains(job)) return;
            Manager[] managers;
            lock (s_live) managers = s_live.ToArray();
            foreach (var m in managers) raise(m, job);
        }

        internal static void Forget(Job job) { new JobCollection().Remove(job); }
    }
}
