/*
 * Stand-in for the CD+G player ActiveX control (CDGClass, class id c89a3319-...). It draws no
 * graphics: it keeps the timing of the file it is given, at the 300 packets of 24 bytes a second
 * that CD+G plays, and calls the __CDG sinks advised on its connection point. Its events arrive on
 * the UI thread through a Windows Forms timer.
 */
namespace CDGPlayer
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;
    using System.Runtime.InteropServices;

    public class CDGControl : _CDG, UCOMIConnectionPointContainer, UCOMIConnectionPoint, IDisposable
    {
        public static readonly Guid ClassId = new Guid("c89a3319-940d-4762-9fa8-25a9f391b10f");
        private const int PacketSize = 24;
        private const int PacketsPerSecond = 300;

        private readonly Dictionary<int, __CDG> sinks = new Dictionary<int, __CDG>();
        private int nextCookie = 1;
        private readonly System.Windows.Forms.Timer endTimer = new System.Windows.Forms.Timer();
        private readonly Stopwatch clock = new Stopwatch();
        private long packetCount;
        private long position;
        private long playStartPosition;

        public CDGControl()
        {
            endTimer.Tick += EndTimer_Tick;
        }

        public short RefreshRate { get; set; }
        public bool StretchDisplay { get; set; }
        public string Zimbar { private get; set; }
        public bool ScreenShown { get; private set; }

        /// <summary>
        /// Fills the interface's placeholder for the slots a COM caller skips; the compiler does not
        /// ask for it, but the runtime does when it lays out the interface.
        /// </summary>
        public virtual void _VtblGap7_482()
        {
        }

        public void ShowScreen()
        {
            ScreenShown = true;
        }

        public void HideScreen()
        {
            ScreenShown = false;
        }

        public void LoadCDGFile(ref string FilePath)
        {
            if (!File.Exists(FilePath)) throw new FileNotFoundException("Unable to open the CD+G file.", FilePath);
            Halt();
            packetCount = new FileInfo(FilePath).Length / PacketSize;
            position = 0;
            Raise(sink => sink.FileLoaded());
        }

        /// <summary>
        /// Plays from the current position to the last packet, then raises FilePlayingEnded.
        /// </summary>
        public void Play()
        {
            if (endTimer.Enabled) return;
            playStartPosition = position;
            clock.Restart();
            long remainingMilliseconds = (packetCount - position) * 1000 / PacketsPerSecond;
            endTimer.Interval = (int)Math.Max(1, remainingMilliseconds);
            endTimer.Start();
        }

        public void Pause()
        {
            Halt();
            Raise(sink => sink.FilePlayingPaused());
        }

        public void StopPlaying()
        {
            Halt();
            position = 0;
            Raise(sink => sink.FilePlayingStopped());
        }

        public void Dispose()
        {
            endTimer.Dispose();
        }

        private void EndTimer_Tick(object sender, EventArgs e)
        {
            Halt();
            position = packetCount;
            Raise(sink => sink.FilePlayingEnded());
        }

        /// <summary>
        /// Stops the clock and keeps the packet it had reached.
        /// </summary>
        private void Halt()
        {
            if (!endTimer.Enabled) return;
            endTimer.Stop();
            clock.Stop();
            position = Math.Min(packetCount, playStartPosition + clock.ElapsedMilliseconds * PacketsPerSecond / 1000);
        }

        private void Raise(Action<__CDG> call)
        {
            foreach (__CDG sink in new List<__CDG>(sinks.Values)) call(sink);
        }

        public void FindConnectionPoint(ref Guid riid, out UCOMIConnectionPoint ppCP)
        {
            if (riid != typeof(__CDG).GUID) throw new COMException("No connection point for this interface.", unchecked((int)0x80040200));
            ppCP = this;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = nextCookie++;
            sinks.Add(pdwCookie, (__CDG)pUnkSink);
        }

        public void Unadvise(int dwCookie)
        {
            sinks.Remove(dwCookie);
        }

        public void GetConnectionInterface(out Guid pIID)
        {
            pIID = typeof(__CDG).GUID;
        }

        public void GetConnectionPointContainer(out UCOMIConnectionPointContainer ppCPC)
        {
            ppCPC = this;
        }

        public void EnumConnectionPoints(out UCOMIEnumConnectionPoints ppEnum)
        {
            throw new NotSupportedException();
        }

        public void EnumConnections(out UCOMIEnumConnections ppEnum)
        {
            throw new NotSupportedException();
        }
    }
}
