// A form holding an AxCDG that loads the CD+G file named on the command line, shows and plays it,
// and prints the player's events as they arrive; Play, Pause and Stop drive it again.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

static class Program
{
    [STAThread]
    static void Main(string[] args)
    {
        if (args.Length != 1)
        {
            Console.WriteLine("usage: AxCDGPlayerExample.exe file.cdg");
            return;
        }
        Form form = new Form { Text = "AxCDG example", ClientSize = new Size(300, 240) };
        AxCDGPlayer.AxCDG player = new AxCDGPlayer.AxCDG { Location = new Point(6, 6), Size = new Size(288, 192) };
        ((ISupportInitialize)player).BeginInit();
        form.Controls.Add(player);
        ((ISupportInitialize)player).EndInit();
        player.FileLoaded += (sender, e) => Console.WriteLine("FileLoaded");
        player.FilePlayingPaused += (sender, e) => Console.WriteLine("FilePlayingPaused");
        player.FilePlayingStopped += (sender, e) => Console.WriteLine("FilePlayingStopped");
        player.FilePlayingEnded += (sender, e) => Console.WriteLine("FilePlayingEnded");

        int left = 6;
        foreach (string name in new[] { "Play", "Pause", "Stop" })
        {
            Button button = new Button { Text = name, Location = new Point(left, 206) };
            button.Click += (sender, e) =>
            {
                if (name == "Play") player.Play();
                else if (name == "Pause") player.Pause();
                else player.StopPlaying();
            };
            form.Controls.Add(button);
            left += 96;
        }

        string file = args[0];
        player.LoadCDGFile(ref file);
        player.ShowScreen();
        player.Play();
        Application.Run(form);
    }
}
