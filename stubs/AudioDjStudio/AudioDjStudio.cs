/*
 * Stand-in for the AudioDjStudio audio player control, a sound device that no registry serves. It
 * makes no sound: it checks that a file can be read, keeps each player's state, and raises the
 * playing, paused and stopped events as the device would.
 */
namespace AudioDjStudio
{
    using System;
    using System.IO;
    using System.Windows.Forms;

    public class FaderObject
    {
    }

    public class PlayerEventArgs : EventArgs
    {
    }

    public delegate void PlayerEventHandler(object sender, PlayerEventArgs e);

    public class AudioDjStudio : Control
    {
        public const int ErrorNone = 0;
        public const int ErrorNotInitialised = -1;
        public const int ErrorInvalidPlayer = -2;
        public const int ErrorFileUnreadable = -3;
        public const int ErrorNoSoundLoaded = -4;

        private string[] loadedSounds;

        public event PlayerEventHandler SoundPlaying;
        public event PlayerEventHandler SoundPaused;
        public event PlayerEventHandler SoundStopped;
        // Playing no sound, the stand-in never reaches a sound's end, so it never raises this.
#pragma warning disable 0067
        public event PlayerEventHandler SoundDone;
#pragma warning restore 0067

        public FaderObject Fader { get; set; }

        public int LastError { get; private set; }

        /// <summary>
        /// Makes the given number of players ready and returns that number.
        /// </summary>
        public int InitSoundSystem(int players, int outputDevice, int reserved1, int reserved2, int reserved3)
        {
            if (players <= 0) return Fail(ErrorInvalidPlayer);
            loadedSounds = new string[players];
            LastError = ErrorNone;
            return players;
        }

        /// <summary>
        /// Returns 0 when the file can be read, and an error code otherwise.
        /// </summary>
        public int LoadSound(int player, string path)
        {
            int error = CheckPlayer(player);
            if (error != ErrorNone) return error;
            try
            {
                using (File.OpenRead(path)) { }
            }
            catch (Exception)
            {
                return Fail(ErrorFileUnreadable);
            }
            loadedSounds[player] = path;
            return ErrorNone;
        }

        public int CloseSound(int player)
        {
            int error = CheckPlayer(player);
            if (error == ErrorNone) loadedSounds[player] = null;
            return error;
        }

        public int PlaySound(int player)
        {
            return Raise(player, SoundPlaying);
        }

        public int PauseSound(int player)
        {
            return Raise(player, SoundPaused);
        }

        public int StopSound(int player)
        {
            return Raise(player, SoundStopped);
        }

        private int Raise(int player, PlayerEventHandler handler)
        {
            int error = CheckPlayer(player);
            if (error != ErrorNone) return error;
            if (loadedSounds[player] == null) return Fail(ErrorNoSoundLoaded);
            if (handler != null) handler(this, new PlayerEventArgs());
            return ErrorNone;
        }

        private int CheckPlayer(int player)
        {
            if (loadedSounds == null) return Fail(ErrorNotInitialised);
            if (player < 0 || player >= loadedSounds.Length) return Fail(ErrorInvalidPlayer);
            return ErrorNone;
        }

        private int Fail(int error)
        {
            LastError = error;
            return error;
        }
    }
}
