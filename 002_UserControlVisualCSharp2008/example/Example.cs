using System.Drawing;
using System.Windows.Forms;

namespace UserControlVisualCSharp2008
{
    /// <summary>
    /// A form that hosts one VisualCSharp2008 and shows its settings when the control is clicked.
    /// </summary>
    static class Example
    {
        static void Main()
        {
            VisualCSharp2008 control = new VisualCSharp2008 {Dock = DockStyle.Fill, BorderStyle = BorderStyleConstants.FixedSingle,
                                                             EllipseColor = Color.Gold, RectangleColor = Color.SteelBlue};
            control.Click += delegate { control.Display(); };
            Form form = new Form {Text = "VisualCSharp2008 " + control.Version};
            form.Controls.Add(control);
            Application.Run(form);
        }//Main
    }//Example Class
}//UserControlVisualCSharp2008
