/*
 * Shows a progress window while the license request runs on a BackgroundWorker, and closes it when
 * the request finishes or the user cancels. The constructor starts the worker, and the Load
 * handler fills the texts from resources and starts the timer that animates the bar. Every
 * completion path stops the timer and closes the form, which ends Application.Run in Main.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace SolidEdgeSLU
{
    public partial class SLUProgress : Form
    {
        public SLUProgress()
        {
            InitializeComponent();
            SLULicenseChecker.WorkerReportsProgress = true;
            SLULicenseChecker.WorkerSupportsCancellation = true;

            // RunWorkerCompleted is generated as the last part of the event
            //  When the execution of RunWorkerAsync method is completed
            SLULicenseChecker.DoWork += new System.ComponentModel.DoWorkEventHandler(SLULicenseChecker_DoWork);
            SLULicenseChecker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(SLULicenseWorkder_RunWorkerCompleted);

            // The worker starts in the constructor, before the form is shown, so the request can
            // already be running when Load fires.
            if (!SLULicenseChecker.IsBusy)
            {
                SLULicenseChecker.RunWorkerAsync();
            }
        }

        private void SLULicenseChecker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            BackgroundWorker worker = sender as BackgroundWorker;

            // Cancellation is checked only here, before the request; once the request starts it
            // runs to the end, and its return value is not kept.
            if (worker.CancellationPending == true)
            {
                e.Cancel = true;
            }
            Utilities.GetLicenseFromCALLAVIKWebSite(SolidEdgeSubscription.thisSLUData);
        }

        private void SLULicenseWorkder_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            // All three outcomes are handled alike, because Main reads the shared data again once
            // the form closes.
            if (e.Cancelled == true)
            {
                SLUTimer.Stop();
                this.Close();
            }
            else if (e.Error != null)
            {
                SLUTimer.Stop();
                this.Close();
            }
            else
            {
                SLUTimer.Stop();
                this.Close();
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // CancelAsync only sets CancellationPending, which DoWork reads once at its start, so
            // the form can close while a request is still running.
            SLULicenseChecker.CancelAsync();
            SLUTimer.Stop();
            this.Close();
        }

        private void OnTimer(Object sender, EventArgs e)
        {
            // The request length is unknown, so the bar wraps back to 0 after reaching 100 and
            // keeps cycling for as long as the request takes.
            if (SLUProgressBar.Value == 100)
            {
                SLUProgressBar.Value = 0;
            }

            SLUProgressBar.PerformStep();

        }

        private void SLUProgress_Load(object sender, EventArgs e)
        {
            this.WindowState = FormWindowState.Normal;

            string strTitle = "";
            string strMessage = "";
            string strCancel = "";

            SolidEdgeSubscription.m_ResourceObject.GetResourceStringFromID(SolidEdgeSubscription.IDS_MSG_TITLE_PRODUCT_ACTIVIATION, out strTitle);
            SolidEdgeSubscription.m_ResourceObject.GetResourceStringFromID(SolidEdgeSubscription.IDS_MSG_PRODUCT_ACTIVIATION, out strMessage);
            SolidEdgeSubscription.m_ResourceObject.GetResourceStringFromID(SolidEdgeSubscription.IDS_MSG_CANCEL, out strCancel);

            btnCancel.Text = strCancel;
            this.Text = strTitle;
            this.rtMessage.Text = strMessage;


            SLUTimer.Start();


        }

    }
}
