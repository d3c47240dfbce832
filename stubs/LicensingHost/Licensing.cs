// Stand-in for the outside licensing library that the 007 panels are written against: its licence
// items, limits and activation context, written from what the panels call. The licence server here
// is a stand-in too: every extension request is refused, and no server is ever contacted.
using System;
using System.Collections.ObjectModel;
using System.Threading;
using System.Threading.Tasks;

namespace G6PLQy3uym3uxPKSNZu
{
    /// <summary>How a licensing panel ended.</summary>
    enum ActivationResult
    {
        OK,
        Cancel,
        Back,
        Reinstall,
        CheckOut
    }
}

namespace DeployLX.Licensing.v3
{
    enum TriBool
    {
        False,
        True,
        Default
    }

    /// <summary>Cast to TriBool: Hide is False, Show is True, Toggle is Default.</summary>
    enum VisibilityMode
    {
        Hide,
        Show,
        Toggle
    }

    enum ServerActivationStatus
    {
        None,
        Extended,
        TrialExpired,
        UsageExceeded,
        Refused,
        Canceled
    }

    /// <summary>The licence the panels describe.</summary>
    class LicenseData
    {
        public string Product { get; set; }
        public string EulaAddress { get; set; }
    }

    /// <summary>The licensing servers of a licence item.</summary>
    class UriCollection : Collection<Uri>
    {
    }

    class LicenseItem : ServerDirectory.IServerProvider
    {
        public LicenseData License { get; set; }
        public UriCollection Servers { get; } = new UriCollection();
        public bool IsSubscription { get; set; }
        /// <summary>Whether the trial of this item has ended; the server then refuses with TrialExpired.</summary>
        public bool IsExpired { get; set; }

        /// <summary>
        /// Asks the item's servers to extend its trial; completed runs, on another thread, once
        /// the answer is in. The stand-in server always refuses.
        /// </summary>
        public ServerExtensionHandle ExtendAtServerAsync(ActivationContext context, bool showProgress, EventHandler completed)
        {
            var handle = new ServerExtensionHandle();
            Task.Run(() =>
            {
                handle.Finish(IsExpired ? ServerActivationStatus.TrialExpired : ServerActivationStatus.Refused, TimeSpan.FromMilliseconds(300));
                completed(handle, EventArgs.Empty);
            });
            return handle;
        }
    }

    class Limit : LicenseItem
    {
    }

    class ActivationLimit : Limit
    {
        /// <summary>The note telling that activation is required before the product runs.</summary>
        public static string MakeRequiredText(ActivationLimit limit, ActivationContext context)
        {
            return string.Format("{0} must be activated before it can be used.", context.GetLicense().Product);
        }
    }

    /// <summary>A pending server request: done, cancelled, and its status once done.</summary>
    class ServerExtensionHandle
    {
        private readonly ManualResetEventSlim canceled = new ManualResetEventSlim();
        private volatile bool completed;
        private ServerActivationStatus status;

        internal void Finish(ServerActivationStatus answer, TimeSpan delay)
        {
            status = canceled.Wait(delay) ? ServerActivationStatus.Canceled : answer;
            completed = true;
        }

        /// <summary>Whether the request has completed.</summary>
        public bool aTjr8R8eSt() { return completed; }

        /// <summary>Cancels the request; it then completes as Canceled.</summary>
        public void MyvrHK49Ei() { canceled.Set(); }

        /// <summary>The request's status: None until it completes.</summary>
        public ServerActivationStatus jl9rcpmPfI() { return completed ? status : ServerActivationStatus.None; }
    }

    class ValidationRecord
    {
        public ValidationRecord(string product)
        {
            Product = product;
        }

        public string Product { get; }
    }

    class ValidationRecordCollection : Collection<ValidationRecord>
    {
        public ValidationRecordCollection(ValidationRecord[] records) : base(records)
        {
        }
    }

    /// <summary>A message a panel hands to the host: an address to open, with the records it concerns.</summary>
    class ActivationMessage
    {
        public ActivationMessage(string caption, string text, string address, ValidationRecordCollection records, bool openAddress)
        {
            Address = address;
            Records = records;
        }

        public string Address { get; }
        public ValidationRecordCollection Records { get; }
    }

    /// <summary>The licence being activated. The newest context is the current one.</summary>
    class ActivationContext
    {
        private static ActivationContext current;
        private readonly LicenseData license;

        public ActivationContext(LicenseData license)
        {
            this.license = license;
            current = this;
        }

        public static ActivationContext GetCurrent() { return current; }

        public LicenseData GetLicense() { return license; }

        /// <summary>A validation record of this context's licence.</summary>
        public ValidationRecord Qml3z5jAfa() { return new ValidationRecord(license.Product); }
    }
}
