/*
 * Exercises the hosted player on short files of zeroed packets, checking which events arrive, in
 * what order and after how long. Each test gets a fresh form with the player sited and shown, and
 * every handler appends to one shared list; the end event also carries the stopwatch reading. A
 * test loads a file, starts the stopwatch, drives playback and then pumps messages for a fixed
 * time before reading the list. Dispose closes the form and deletes any temporary file.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using Xunit;

namespace AxCDGPlayer.Tests
{
    public class AxCDGTests : IDisposable
    {
        private readonly Form form = new Form();
        private readonly AxCDG player = new AxCDG();
        private readonly List<string> events = new List<string>();
        private readonly Stopwatch clock = new Stopwatch();
        /// <summary>
        /// Set by Load and left null by tests that never load, which is what Dispose checks before
        /// deleting.
        /// </summary>
        private string file;

        public AxCDGTests()
        {
            ((ISupportInitialize)player).BeginInit();
            form.Controls.Add(player);
            ((ISupportInitialize)player).EndInit();
            player.FileLoaded += (sender, e) => events.Add("FileLoaded");
            player.FilePlayingPaused += (sender, e) => events.Add("FilePlayingPaused");
            player.FilePlayingStopped += (sender, e) => events.Add("FilePlayingStopped");
            // The elapsed time follows a space so EndedAfter can split it off; while the clock is
            // not yet started it reads 0.
            player.FilePlayingEnded += (sender, e) => events.Add("FilePlayingEnded " + clock.ElapsedMilliseconds);
            form.Show();
        }

        public void Dispose()
        {
            form.Dispose();
            if (file != null) File.Delete(file);
        }

        private void Load(int packets)
        {
            file = Path.GetTempFileName();
            // Each packet is 24 bytes of zeros, so Load(30) writes a 720-byte file.
            File.WriteAllBytes(file, new byte[packets * 24]);
            player.LoadCDGFile(ref file);
        }

        /// <summary>
        /// Processes window messages in 5 ms steps until the time is up, so playback can run and
        /// raise its events while the test waits.
        /// </summary>
        private void Pump(int milliseconds)
        {
            Stopwatch waited = Stopwatch.StartNew();
            while (waited.ElapsedMilliseconds < milliseconds)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(5);
            }
        }

        private long EndedAfter()
        {
            string ended = events.Find(e => e.StartsWith("FilePlayingEnded"));
            // Throws when no end event was recorded, which fails the test.
            return long.Parse(ended.Split(' ')[1]);
        }

        [Fact]
        public void PlaysA30PacketFileAndEndsOnceAboutATenthOfASecondLater()
        {
            Load(30);
            clock.Start();
            player.Play();
            Pump(600);

            // Exactly two entries, FileLoaded and one end, so a repeated end event fails here.
            Assert.Equal(2, events.Count);
            Assert.Equal("FileLoaded", events[0]);
            Assert.InRange(EndedAfter(), 90, 400);
        }

        [Fact]
        public void PlayAfterPauseGoesOnFromWhereItStood()
        {
            Load(300);
            player.Play();
            Pump(600);
            player.Pause();
            // Started only after the pause, so the measured time covers just the rest of the file.
            clock.Start();
            player.Play();
            Pump(1200);

            Assert.Equal("FilePlayingPaused", events[1]);
            Assert.InRange(EndedAfter(), 250, 750);
        }

        [Fact]
        public void StopPlayingRaisesFilePlayingStoppedAndRewinds()
        {
            Load(60);
            player.Play();
            player.StopPlaying();
            Pump(400);
            clock.Start();
            player.Play();
            Pump(600);

            Assert.Equal("FilePlayingStopped", events[1]);
            Assert.InRange(EndedAfter(), 190, 500);
        }

        [Fact]
        public void MemberUsedBeforeTheControlExistsThrowsWithItsName()
        {
            using (AxCDG uncreated = new AxCDG())
            {
                AxHost.InvalidActiveXStateException play = Assert.Throws<AxHost.InvalidActiveXStateException>(() => uncreated.Play());
                Assert.Contains("Play", play.Message);
                AxHost.InvalidActiveXStateException stretch = Assert.Throws<AxHost.InvalidActiveXStateException>(() => uncreated.StretchDisplay);
                Assert.Contains("StretchDisplay", stretch.Message);
            }
        }

        [Fact]
        public void ScreenMouseUpCopiesAHandlersChangesBack()
        {
            player.ScreenMouseUp += (sender, e) => { e.x = 10; e.y = 20; e.button = 2; };
            short button = 1, shift = 4;
            float x = 1, y = 2;

            // Calls the forwarder directly; Shift comes back as 4 because the handler leaves it
            // alone.
            new AxCDGEventMulticaster(player).ScreenMouseUp(ref button, ref shift, ref x, ref y);

            Assert.Equal(new object[] { (short)2, (short)4, 10f, 20f }, new object[] { button, shift, x, y });
        }
    }
}
