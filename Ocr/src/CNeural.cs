/*
 * Trains and runs a fully connected sigmoid network with one hidden layer. BackPropagation copies
 * its arguments into the shared bgwa object and starts a BackgroundWorker, whose DoWork runs batch
 * gradient descent directly on the caller's weight arrays u and v. Progress and the final error
 * curve go back to parent through BackPropProgressChanged and BackPropCompleted. ExecRecognition
 * uses the same weight layout, with index 0 of the input and hidden layers as a constant 1 bias,
 * to score one input and rank its three strongest outputs.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

class CNeural
{
    /// <summary>
    /// Sizes of the worker's scratch buffers, so numInput, numHidden, numOutput and numEntry must
    /// stay within these bounds; MaxHidden is 101 because hidden index 0 is the bias slot.
    /// </summary>
    public const int MaxInput = 256;
    public const int MaxHidden = 101;
    public const int MaxOutput = 256;
    public const int MaxEntry = 500;

    BgwArg bgwa = new BgwArg();
    System.ComponentModel.BackgroundWorker bw;

    public COcr parent;

    public CNeural()
    { 
    
    }

    /// <summary>
    /// The ref on err does not carry results back, because DoWork replaces bgwa.err with resized
    /// arrays; the grown curve reaches the caller only through parent.BackPropCompleted.
    /// </summary>
    public void BackPropagation(ref PointF[] err, double eta, double[,] xx, 
        double[,] u, double[,] v, int[] modelID, 
        int numEntry, int numInput, int numHidden, int numOutput,
        int numRepeat, bool randomize)
    {
        bgwa.err = err;
        bgwa.eta = eta;
        bgwa.xx = xx;
        bgwa.u = u;
        bgwa.v = v;
        bgwa.modelID = modelID;
        bgwa.numEntry = numEntry;
        bgwa.numInput = numInput;
        bgwa.numHidden = numHidden;
        bgwa.numOutput = numOutput;
        bgwa.numRepeat = numRepeat;
        bgwa.randomize = randomize;

        // A fresh worker is built on every call, so the IsBusy test below is always false for it;
        // a new call while training still runs starts a second worker on the same bgwa.
        bw = new System.ComponentModel.BackgroundWorker();
        bw.WorkerSupportsCancellation = true;
        bw.WorkerReportsProgress = true;
        bw.DoWork += new System.ComponentModel.DoWorkEventHandler(bw_DoWork);
        bw.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(bw_ProgressChanged);
        bw.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(bw_RunWorkerCompleted);

        if (!bw.IsBusy)
        {
            bw.RunWorkerAsync(bgwa);
        }
    }
    
    public bool BgwIsBusy()
    {
        // Returns false until training has been started at least once.
        return bw == null ? false : bw.IsBusy;
    }

    public void BgwStop()
    {
        if (bw.WorkerSupportsCancellation == true)
        {
            // Cancel the asynchronous operation.
            if (bw.IsBusy)
                bw.CancelAsync();
        }
        else
        {
            MessageBox.Show("BWはCancelをサポートしていません");
        }
    }

    void bw_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
    {
        BgwArg bgwa = e.Argument as BgwArg;
        System.ComponentModel.BackgroundWorker bw = sender as System.ComponentModel.BackgroundWorker;

        Double eps, zz, sigma;
        double[,] delta = new double[MaxOutput, MaxEntry];
        double[] tx = new double[MaxEntry];
        double[,] xh = new double[MaxInput, MaxEntry];
        double[,] zw = new double[MaxOutput, MaxEntry];
        double[,] tt = new double[MaxOutput, MaxEntry];

        // Row 0 of the input and hidden activations is fixed at 1 so that u[0,jh] and v[0,jo] act
        // as biases; this writes into the caller's xx, so real inputs must sit in rows
        // 1..numInput.
        for (int n = 0; n < bgwa.numEntry; n++)
        {
            bgwa.xx[0, n] = 1.0;
            xh[0, n] = 1.0;
            for (int jh = 1; jh <= bgwa.numHidden; jh++)
                xh[jh, n] = 0.0;
        }
        // One-hot targets: with numOutput 4 and modelID[n] 2, column n of tt becomes 0,0,1,0.
        for (int n = 0; n < bgwa.numEntry; n++)
            for (int jo = 0; jo < bgwa.numOutput; jo++)
                if (jo == bgwa.modelID[n])
                    tt[jo, n] = 1.0;
                else
                    tt[jo, n] = 0.0;


        // Weights start uniform in [-1,1); column 0 of u is filled too, although the hidden loops
        // start at 1 and never read it.
        if (bgwa.randomize)
        {
            System.Random sequence = new Random();
            for (int jh = 0; jh <= bgwa.numHidden; jh++)
                for (int i = 0; i <= bgwa.numInput; i++)
                    bgwa.u[i, jh] = 2.0 * (sequence.NextDouble() - 0.5);
            for (int jo = 0; jo < bgwa.numOutput; jo++)
                for (int jh = 0; jh <= bgwa.numHidden; jh++)
                    bgwa.v[jh, jo] = 2.0 * (sequence.NextDouble() - 0.5);
        }

        // With numRepeat 1000 the error is recorded every 10 iterations, at 0,10,...,1000, giving
        // 101 points; below 100 repeats every iteration is recorded.
        int reportInterval = Math.Max(1, bgwa.numRepeat / 100);

        // Runs numRepeat+1 passes, each summing gradients over all entries before changing weights
        // (full-batch).
        for (int it = 0; it <= bgwa.numRepeat; it++)
        {
            for (int jh = 1; jh <= bgwa.numHidden; jh++)
                for (int n = 0; n < bgwa.numEntry; n++)
                {
                    zz = 0.0;
                    for (int i = 0; i <= bgwa.numInput; i++)
                        zz = zz + bgwa.u[i, jh] * bgwa.xx[i, n];
                    xh[jh, n] = 1.0 / (1.0 + Math.Exp(-zz));
                }
            for (int jo = 0; jo < bgwa.numOutput; jo++)
                for (int n = 0; n < bgwa.numEntry; n++)
                {
                    zz = 0.0;
                    for (int jh = 0; jh <= bgwa.numHidden; jh++)
                        zz = zz + bgwa.v[jh, jo] * xh[jh, n];
                    zw[jo, n] = 1.0 / (1.0 + Math.Exp(-zz));
                    // Output delta is the squared-error gradient times the sigmoid derivative
                    // z(1-z).
                    delta[jo, n] = (tt[jo, n] - zw[jo, n]) * zw[jo, n] * (1.0 - zw[jo, n]);
                }
            for (int jo = 0; jo < bgwa.numOutput; jo++)
                for (int jh = 0; jh <= bgwa.numHidden; jh++)
                    for (int n = 0; n < bgwa.numEntry; n++)
                        bgwa.v[jh, jo] = bgwa.v[jh, jo] + bgwa.eta * delta[jo, n] * xh[jh, n];
            // Hidden deltas are computed after v has already been updated in this pass, so they
            // use the new output weights.
            for (int jh = 1; jh <= bgwa.numHidden; jh++)
            {
                for (int n = 0; n < bgwa.numEntry; n++)
                {
                    sigma = 0.0;
                    for (int jo = 0; jo < bgwa.numOutput; jo++)
                        sigma = sigma + delta[jo, n] * bgwa.v[jh, jo];
                    // tx holds the delta for the current hidden unit jh only and is refilled for
                    // each jh.
                    tx[n] = sigma * xh[jh, n] * (1.0 - xh[jh, n]);
                }
                for (int i = 0; i <= bgwa.numInput; i++)
                    for (int n = 0; n < bgwa.numEntry; n++)
                        bgwa.u[i, jh] = bgwa.u[i, jh] + bgwa.eta * tx[n] * bgwa.xx[i, n];
            }
            if (it % reportInterval == 0)
            {
                // Half the squared error, summed over outputs and entries and divided by numEntry,
                // using outputs from this pass's forward step before the weight update.
                eps = 0.0;
                for (int jo = 0; jo < bgwa.numOutput; jo++)
                    for (int n = 0; n < bgwa.numEntry; n++)
                        eps = eps + Math.Pow((tt[jo, n] - zw[jo, n]), 2) / 2.0;
                Array.Resize(ref bgwa.err, bgwa.err.Length + 1);
                bgwa.err[bgwa.err.Length - 1].X = (float)it;
                bgwa.err[bgwa.err.Length - 1].Y = (float)(eps / bgwa.numEntry);

                bw.ReportProgress((int)(((Double)it / (Double)bgwa.numRepeat) * 100));

            }
            // Cancellation is checked only between passes, so a stop request waits for the current
            // pass to finish.
            if (bw.CancellationPending == true)
            {
                e.Cancel = true;
                break;
            }
        }

    }
    void bw_ProgressChanged(object sender, System.ComponentModel.ProgressChangedEventArgs e)
    {
        parent.BackPropProgressChanged(e.ProgressPercentage);

    }
    void bw_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
    {
        if (e.Cancelled == true)
        {

        }
        else if (e.Error != null)
        {
            MessageBox.Show(e.Error.Message);
        }
        else
        {
            bw.Dispose();

            // err is delivered only on normal completion; when training is cancelled, nothing is
            // reported to parent, and a failure is shown.
            parent.BackPropCompleted(bgwa.err);

        }
    }

    /// <summary>
    /// Forward pass for one sample; xu[0] is not read because the bias comes from u[0,jh] and
    /// v[0,jo]. Fills zu with output activations in (0,1) and candidateNo with the indices of the
    /// three largest, in descending order.
    /// </summary>
    public void ExecRecognition(double[] xu, double[,] u, double[,] v, int numInput, int numHidden, int numOutput, int[] candidateNo, double[] zu)
    {
        int i, jh, jo;

        double di, f, h;

        double[] xh = new double[MaxHidden];

        for (jh = 1; jh <= numHidden; jh++)
        {
            di = u[0, jh];
            for (i = 1; i <= numInput; i++)
                di = di + u[i, jh] * xu[i];
            xh[jh] = 1.0 / (1.0 + Math.Exp(-di));
        }
        for (jo = 0; jo < numOutput; jo++)
        {
            f = v[0, jo];
            for (jh = 1; jh <= numHidden; jh++)
                f = f + v[jh, jo] * xh[jh];
            zu[jo] = 1.0 / (1.0 + Math.Exp(-f));
        }

        // Starting at -1 lets the first output always win, since sigmoid values are positive;
        // strict < keeps the lowest index on ties. For zu {0.1,0.7,0.3,0.7} the result is 1, 3, 2.
        h = -1;
        for (jo = 0; jo < numOutput; jo++)
        {
            if (h < zu[jo])
            {
                h = zu[jo];
                candidateNo[0] = jo;
            }
        }
        h = -1;
        // When numOutput is below 3, the later slots of candidateNo keep whatever they held
        // before.
        for (jo = 0; jo < numOutput; jo++)
            if ((jo != candidateNo[0]) && (h < zu[jo]))
            {
                h = zu[jo];
                candidateNo[1] = jo;
            }
        h = -1;
        for (jo = 0; jo < numOutput; jo++)
            if ((jo != candidateNo[0]) && (jo != candidateNo[1]) && (h < zu[jo]))
            {
                h = zu[jo];
                candidateNo[2] = jo;
            }
    }

}



/// <summary>
/// Carries every training argument into DoWork as one object; u is indexed [input, hidden] and v
/// [hidden, output], both with bias row 0.
/// </summary>
public class BgwArg
{
    public PointF[] err;
    public Double eta;
    public Double[,] xx;
    public Double[,] u;
    public Double[,] v;
    public int[] modelID;
    public int numEntry;
    public int numInput;
    public int numHidden;
    public int numOutput;
    public int numRepeat;
    public bool randomize;
}
