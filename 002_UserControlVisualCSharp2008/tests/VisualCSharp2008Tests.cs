/*
 * Tests VisualCSharp2008 and its designer with xUnit by painting the control into a 100 by 100
 * bitmap, reading its properties through TypeDescriptor, and hosting it on a design surface.
 * Painted, Outlines, MessageOf and DesignerHost are the shared helpers, and each test builds its
 * own control. MessageOf lets tests that reach MessageBox.Show read and close the modal box
 * instead of blocking.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace UserControlVisualCSharp2008
{
    /// <summary>
    /// Each job of VisualCSharp2008 and its designer, run as a form and a form designer run them.
    /// </summary>
    public class VisualCSharp2008Tests
    {
        /// <summary>
        /// Must match the control's and designer's APPTITLE, since MessageOf puts the box's title
        /// before each message.
        /// </summary>
        private const string APPTITLE = "User Control Visual C# 2008";

        [Fact]
        public void PaintFillsTheRectangleAndTheEllipseWithTheirColours()
        {
            Bitmap bitmap = Painted(new VisualCSharp2008 {RectangleColor = Color.Red, EllipseColor = Color.Blue});
            // In a 100 by 100 control the ellipse spans 1 to 98 on each axis, so (3, 3) lies in a
            // corner outside it and shows the rectangle's fill, while the centre (50, 50) shows
            // the ellipse's.
            Assert.Equal(Color.Red.ToArgb(), bitmap.GetPixel(3, 3).ToArgb());
            Assert.Equal(Color.Blue.ToArgb(), bitmap.GetPixel(50, 50).ToArgb());
        }

        [Fact]
        public void PaintDrawsBlackOutlinesOnlyWithAFixedSingleBorder()
        {
            VisualCSharp2008 control = new VisualCSharp2008 {RectangleColor = Color.Red, EllipseColor = Color.Blue};
            // With BorderStyle None each outline is drawn in its own fill colour, so the frame
            // reads red and the ellipse's top edge blue; FixedSingle turns all three black.
            Assert.Equal(new[] {Color.Red.ToArgb(), Color.Red.ToArgb(), Color.Blue.ToArgb()}, Outlines(Painted(control)));
            control.BorderStyle = BorderStyleConstants.FixedSingle;
            Assert.Equal(new[] {Color.Black.ToArgb(), Color.Black.ToArgb(), Color.Black.ToArgb()}, Outlines(Painted(control)));
        }

        [Fact]
        public void SettersRepaintAndBorderStyleIgnoresValuesOutsideTheEnum()
        {
            VisualCSharp2008 control = new VisualCSharp2008();
            int repaints = 0;
            // Without a handle, Invalidate does nothing.
            control.CreateControl();
            // Subscribing only now means just the setters below are counted.
            control.Invalidated += delegate { repaints++; };
            control.EllipseColor = Color.Blue;
            control.RectangleColor = Color.Red;
            control.BorderStyle = BorderStyleConstants.FixedSingle;
            // 2 and -1 fall outside None to FixedSingle, so the setter returns before Invalidate
            // and keeps FixedSingle, which gives three repaints and a black pixel at (0, 0).
            control.BorderStyle = (BorderStyleConstants)2;
            control.BorderStyle = (BorderStyleConstants)(-1);
            Assert.Equal(3, repaints);
            Assert.Equal(Color.Black.ToArgb(), Painted(control).GetPixel(0, 0).ToArgb());
        }

        [Fact]
        public void VersionIsAReadOnlyOnePointZeroHiddenFromThePropertyGrid()
        {
            VisualCSharp2008 control = new VisualCSharp2008();
            PropertyDescriptor version = TypeDescriptor.GetProperties(control)["Version"];
            Assert.Equal("1.0", version.GetValue(control));
            // Version has only a getter, which makes its descriptor read-only.
            Assert.True(version.IsReadOnly);
            Assert.False(version.IsBrowsable);
        }

        [Fact]
        public void DisplayShowsTheBorderStyleAndBothColoursAsHex()
        {
            // Display drops the alpha byte: FromArgb(1, 2, 3) is FF010203 and shows as 010203, and
            // FromArgb(8, 255, 0, 16) is 08FF0010 and shows as FF0010.
            VisualCSharp2008 control = new VisualCSharp2008 {EllipseColor = Color.FromArgb(1, 2, 3), RectangleColor = Color.FromArgb(8, 255, 0, 16)};
            Assert.StartsWith(APPTITLE + ": BorderStyle: None" + Environment.NewLine, MessageOf(control.Display));
            control.BorderStyle = BorderStyleConstants.FixedSingle;
            Assert.Equal(APPTITLE + ": BorderStyle: FixedSingle" + Environment.NewLine + "EllipseColor: #010203"
                         + Environment.NewLine + "RectangleColor: #FF0010", MessageOf(control.Display));
        }

        [Fact]
        public void AboutVerbShowsTest()
        {
            IDesignerHost host = DesignerHost();
            // Verbs builds its collection on first read, with About as its single entry.
            DesignerVerb about = host.GetDesigner(host.CreateComponent(typeof(VisualCSharp2008))).Verbs[0];
            Assert.Equal("About", about.Text);
            Assert.Equal(APPTITLE + ": Test", MessageOf(about.Invoke));
        }

        [Fact]
        public void DesignerHidesTheBasePropertiesAndKeepsItsOwn()
        {
            // A component created through the host is sited with its designer, so
            // PostFilterProperties removes the listed base properties from what TypeDescriptor
            // returns.
            PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(DesignerHost().CreateComponent(typeof(VisualCSharp2008)));
            foreach (string name in new[] {"BackColor", "Font", "Anchor", "TabIndex"})
            {
                Assert.Null(properties[name]);
            }
            foreach (string name in new[] {"BorderStyle", "EllipseColor", "RectangleColor"})
            {
                Assert.NotNull(properties[name]);
            }
        }

        private static Bitmap Painted(VisualCSharp2008 control)
        {
            Bitmap bitmap = new Bitmap(100, 100);
            // Sizing the control to the bitmap makes DisplayRectangle 100 by 100, which the pixel
            // positions in the tests rely on.
            control.Size = bitmap.Size;
            control.DrawToBitmap(bitmap, new Rectangle(Point.Empty, bitmap.Size));
            return bitmap;
        }

        /// <summary>
        /// The colours at (99, 50) and (50, 99), which lie on the frame, and at (50, 1), on the ellipse's outline.
        /// </summary>
        private static int[] Outlines(Bitmap bitmap)
        {
            return new[] {bitmap.GetPixel(99, 50).ToArgb(), bitmap.GetPixel(50, 99).ToArgb(), bitmap.GetPixel(50, 1).ToArgb()};
        }

        /// <summary>
        /// Runs the action and closes the message box that it opens. Gives back "title: text", or null
        /// when no message box opened.
        /// </summary>
        private static string MessageOf(Action action)
        {
            string shown = null;
            // MessageBox.Show blocks until closed, but its modal loop raises Application.Idle, so
            // this handler runs while the box is open; it takes the first open form with a
            // non-public msgbox_text field as the box.
            EventHandler closer = delegate
            {
                foreach (Form form in Application.OpenForms)
                {
                    FieldInfo text = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                    if (text != null)
                    {
                        shown = form.Text + ": " + text.GetValue(form);
                        form.Close();
                        break;
                    }
                }
            };
            Application.Idle += closer;
            try
            {
                action();
            }
            finally
            {
                // Detaching in finally keeps the handler from closing forms opened later, even
                // when the action throws.
                Application.Idle -= closer;
            }
            return shown;
        }

        /// <summary>
        /// A form designer's host, in which CreateComponent makes each control's designer from its Designer attribute.
        /// </summary>
        private static IDesignerHost DesignerHost()
        {
            DesignSurface surface = new DesignSurface();
            // BeginLoad with typeof(Form) makes a Form the root component, after which the surface
            // supplies its IDesignerHost.
            surface.BeginLoad(typeof(Form));
            return (IDesignerHost)surface.GetService(typeof(IDesignerHost));
        }
    }
}
