using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Resources.Tools;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace UserControlVisualCSharp2008
{
    /// <summary>
    /// VisualCSharp2008 class.
    /// </summary>
    [Designer(typeof(VisualCSharp2008Designer))]
    [Description("Visual C# 2008 Control")]
    public class VisualCSharp2008 : UserControl
    {
        private const string APPTITLE = "User Control Visual C# 2008";

        private BorderStyleConstants m_borderstyle;
        private Color m_ellipsecolor  = Color.FromKnownColor(KnownColor.WindowText);
        private Color m_rectanglecolor = Color.FromKnownColor(KnownColor.Window);
        
        //Local variable(s) to hold property value(s)
        private string m_version = "1.0"; // Read-only property's value cannot be modified

        private IContainer components;

        /// <summary>
        /// VisualCSharp2008 constructor.
        /// </summary>
        public VisualCSharp2008()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();

        }//New

        /// <summary>
        /// Terminates a public instance of VisualCSharp2008 class.
        /// </summary>
        ~VisualCSharp2008()
        {
        }//Finalize()


        /// <summary>
        /// Return or set the border style for the instance of VisualCSharp2008 class.
        /// </summary>
        [
            Description("BorderStyle helpstring"),
            Category("UserControlDemo")
        ]
        public BorderStyleConstants BorderStyle
        {
            get {return m_borderstyle;}
            set
            {
                if (value < BorderStyleConstants.None || value > BorderStyleConstants.FixedSingle) {return;}
                m_borderstyle = value;
                this.Invalidate();
            }
        }//BorderStyle


        /// <summary>
        /// Return or set the ellipse color for the instance of VisualCSharp2008 class.
        /// </summary>
        [
           Category("UserControlDemo"),
           Description("EllipseColor helpstring")
        ]
        public Color EllipseColor
        {
            get {return m_ellipsecolor;}
            set
            {
                m_ellipsecolor = value;
                this.Invalidate();
            }
        }//EllipseColor

        /// <summary>
        /// Return the color of the instance of VisualCSharp2008 class.
        /// </summary>
        [
           Category("UserControlDemo"),
           Description("RectangleColor helpstring")
        ]	
        public Color RectangleColor
        {
            get {return m_rectanglecolor;}
            set
            {
                m_rectanglecolor = value;
                this.Invalidate(); // Refreshes the image of the control
            }
        }//RectangleColor

        /// <summary>
        /// Return the version of the instance of VisualCSharp2008 class.
        /// </summary>
        [
            Browsable(false),
            Description("Version helpstring")
        ]
        public string Version
        {
            get { return m_version; }
        }//Version
        
        /// <summary>
        /// Shows a dialog box with the designer's properties of the instance of VisualCSharp2008 class.
        /// </summary>
        [Description("Display helpstring")]
        public void Display()
        {
            string borderStyleName;
            string buf;

            if (m_borderstyle == BorderStyleConstants.FixedSingle)
            {borderStyleName = "FixedSingle";} else {borderStyleName = "None";}

            buf = 
                "BorderStyle: " + borderStyleName 
                + Environment.NewLine + "EllipseColor: #" + string.Format("{0:x8}",m_ellipsecolor.ToArgb()).ToUpper().Substring(2)
                + Environment.NewLine + "RectangleColor: #" + string.Format("{0:x8}",m_rectanglecolor.ToArgb()).ToUpper().Substring(2);
            MessageBox.Show(buf, APPTITLE,MessageBoxButtons.OK, MessageBoxIcon.Information);
        }//Display

    
        /// <summary>
        /// Overrides OnPaint to paint the ellipse and rectangle.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            Brush brush; Pen pen;

            System.Drawing.Rectangle rect = this.DisplayRectangle;
            rect.Width = (rect.Width - 1);
            rect.Height = (rect.Height - 1);

            brush = new SolidBrush(m_rectanglecolor);

            // Draws in pen with the color black if BorderStyle is FixedSingle
            if (m_borderstyle == BorderStyleConstants.FixedSingle)
            {
                pen = new Pen(Color.Black);
            }
            else
            {
                pen = new Pen(m_rectanglecolor);
            }//if m_borderstyle

            // Draws the rectangle 
            e.Graphics.FillRectangle(brush, rect);
            e.Graphics.DrawRectangle(pen, rect);
            brush.Dispose();
            pen.Dispose();

            brush = new SolidBrush(m_ellipsecolor);
            
            // Draws in pen with the color black if BorderStyle is FixedSingle
            if (m_borderstyle == BorderStyleConstants.FixedSingle)
            {
                pen = new Pen(Color.Black);
            }
            else
            {
                pen = new Pen(m_ellipsecolor);
            }// if m_borderstyle

            // Draws the ellipse 
            e.Graphics.FillEllipse(brush, rect.Left + 1, rect.Top + 1, rect.Right - 2, rect.Bottom - 2);
            e.Graphics.DrawEllipse(pen, rect.Left + 1, rect.Top + 1, rect.Right - 2, rect.Bottom - 2);
            brush.Dispose();
            pen.Dispose();

        }//OnPaint

        /// <summary>
        /// Releases the resources used by the control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }//Dispose

        private void InitializeComponent()
        {
            components = new Container();
            this.AutoScaleMode = AutoScaleMode.Font;
        }//InitializeComponent

    }//VisualCSharp2008 Class


    public class VisualCSharp2008Designer : ControlDesigner
    {	
        private const string APPTITLE = "User Control Visual C# 2008";
          
        private DesignerVerbCollection m_verbs;


        /// <summary>
        /// Allows designers to adjust the set of properties the component exposes through a TypeDescriptor. 
        /// Inherits from ControlDesigner.
        /// </summary>
        /// <param name="properties">Properties to be removed from the designer properties window exposed by the control.</param>
        protected override void PostFilterProperties(IDictionary properties)
        {
            // Remove properties that are of no use
            properties.Remove("AccessibleDescription");
            properties.Remove("AccessibleName");
            properties.Remove("AccessibleRole");
            properties.Remove("AllowDrop");
            properties.Remove("Anchor");
            properties.Remove("AutoScroll");
            properties.Remove("AutoScrollMargin");
            properties.Remove("AutoScrollMinSize");
            properties.Remove("AutoSize");
            properties.Remove("AutoSizeMode");
            properties.Remove("AutoValidate");
            properties.Remove("BackColor");
            properties.Remove("BackgroundImage");
            properties.Remove("BackgroundImageLayout");
            properties.Remove("CausesValidation");
            properties.Remove("ContextMenuStrip");
            properties.Remove("Enabled");
            properties.Remove("Font");
            properties.Remove("ForeColor");
            properties.Remove("GenerateMember");
            properties.Remove("ImeMode");
            properties.Remove("Padding");
            properties.Remove("RightToLeft");
            properties.Remove("TabIndex");
            properties.Remove("TabStop");            
            base.PostFilterProperties(properties);
        }//PostFilterProperties

        /// <summary>
        /// Represents a collection of verbs for VisualCSharp2008Designer class.
        /// </summary>
        public override DesignerVerbCollection Verbs
        {
            get
            {
                // Create verbs collection if not yet created
                if(m_verbs == null)
                {
                    m_verbs = new DesignerVerbCollection();
                    // Add an entry for our About verb
                    m_verbs.Add(
                        new DesignerVerb(
                            "About",
                            new EventHandler(AboutBox)));
                }
                // Return the verbs collection
                return m_verbs;
            }
        }//Verbs

        /// <summary>
        /// Handles Verbs.About.Click event.
        /// </summary>
        /// <param name="sender">default</param>
        /// <param name="e">default</param>
        private void AboutBox(object sender, System.EventArgs e)
        {
            MessageBox.Show("Test",APPTITLE,MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
        }//AboutBox
        
        /// <summary>
        /// Constructor for an instance of VisualCSharp2008Designer class.
        /// </summary>
        public VisualCSharp2008Designer()
        {
            
        }//New

        /// <summary>
        /// Terminates a public instance of VisualCSharp2008Designer.
        /// </summary>
        ~VisualCSharp2008Designer()
        {
        }//Finalize()

    }//VisualCSharp2008Designer Class


    public enum BorderStyleConstants
    {
        None = 0,
        FixedSingle = 1
    }//BorderStyleConstants
}//UserControlVisualCSharp2008
