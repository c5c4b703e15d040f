// Shows a jButton with four plain images of its own, one colour for each state: hover it, press it,
// leave it, and untick "Enabled" to see each image; every state change is printed as well.
using System;
using System.Drawing;
using System.Windows.Forms;

static class Program
{
    static Image Plain(Color colour)
    {
        Bitmap image = new Bitmap(120, 40);
        using (Graphics g = Graphics.FromImage(image)) g.Clear(colour);
        return image;
    }

    [STAThread]
    static void Main()
    {
        jButton.jButton button = new jButton.jButton
        {
            ImageFlat = Plain(Color.SteelBlue),
            ImageRaised = Plain(Color.LightSkyBlue),
            ImagePressed = Plain(Color.Navy),
            ImageDisabled = Plain(Color.Gray),
            Location = new Point(20, 20)
        };
        CheckBox enabled = new CheckBox { Text = "Enabled", Checked = true, Location = new Point(20, 80) };
        enabled.CheckedChanged += (sender, e) => button.Enabled = enabled.Checked;
        EventHandler report = (sender, e) => Console.WriteLine("jButton: " + button.ImageMode);
        button.MouseMove += (sender, e) => report(sender, e);
        button.MouseDown += (sender, e) => report(sender, e);
        button.MouseUp += (sender, e) => report(sender, e);
        button.MouseLeave += report;
        button.EnabledChanged += report;
        button.Click += (sender, e) => Console.WriteLine("jButton: clicked");

        Form form = new Form { Text = "jButton example", ClientSize = new Size(200, 120) };
        form.Controls.Add(button);
        form.Controls.Add(enabled);
        Application.Run(form);
    }
}
