/*
 * Shows a window with two buttons and reports exceptions from the exception component in a message
 * box. Main runs the message loop on a new Form1, whose constructor builds the buttons. Assigning
 * the Button1 and Button2 properties there also hooks their Click handlers. Clicking Button2
 * creates a CExcComponent and calls TestException, and any exception it raises is shown by
 * message.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using ExcComponent;

namespace TestExcComponentVB
{
	public partial class Form1 : System.Windows.Forms.Form
	{
		[AccessedThroughProperty("Button2")]
		private Button _Button2;

		[AccessedThroughProperty("Button1")]
		private Button _Button1;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components;

		internal virtual Button Button2
		{
			get
			{
				return _Button2;
			}
			// The handler is detached from the old button before the new one is stored, so a
			// replaced button stops firing and one button never gets the handler twice;
			// Synchronized locks on this form during the swap.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_Button2 != null)
				{
					_Button2.Click -= new EventHandler(this.Button2_Click);
				}
				_Button2 = value;
				if (_Button2 != null)
				{
					_Button2.Click += new EventHandler(this.Button2_Click);
				}
			}
		}

		[STAThread()]
		public static void Main()
		{
			Application.Run(new Form1());
		}

		internal virtual Button Button1
		{
			get
			{
				return _Button1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_Button1 != null)
				{
					_Button1.Click -= new EventHandler(this.Button1_Click);
				}
				_Button1 = value;
				if (_Button1 != null)
				{
					_Button1.Click += new EventHandler(this.Button1_Click);
				}
			}
		}

		public Form1()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing )
		{
			// Owned components are released only on an explicit Dispose, not from a finalizer.
			if(disposing)
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}


		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		[DebuggerStepThrough()]private void InitializeComponent()
		{
			this.Button1 = new Button();
			this.Button2 = new Button();
			this.SuspendLayout();
			// 
			// Button1
			// 
			Button1.Anchor = ((AnchorStyles) (AnchorStyles.Top | AnchorStyles.Bottom | (AnchorStyles.Left | AnchorStyles.Right)));
			Button1.Location = new Point(56, 32);
			Button1.Name = "Button1";
			Button1.Size = new Size(176, 96);
			Button1.TabIndex = 0;
			Button1.Text = "Interception d\'une Exception C++ (old style)";
			// 
			// Button2
			// 
			Button2.Anchor = ((AnchorStyles) (AnchorStyles.Top | AnchorStyles.Bottom | (AnchorStyles.Left | AnchorStyles.Right)));
			Button2.Location = new Point(56, 160);
			Button2.Name = "Button2";
			Button2.Size = new Size(176, 96);
			Button2.TabIndex = 0;
			Button2.Text = "Interception d\'une Exception C++";
			// 
			// Form1
			// 
			this.AutoScaleBaseSize = new Size(9, 22);
			this.ClientSize = new Size(288, 294);
			this.Controls.AddRange(new Control[] {this.Button2, this.Button1});
			this.Font = new Font("Microsoft Sans Serif", 14.25f, ((FontStyle) (FontStyle.Regular)), GraphicsUnit.Point, ((Byte) (0)));
			this.Name = "Form1";
			this.Text = "TestExcComponent (VB)";
			this.ResumeLayout(false);
		}
		#endregion

		private void Button2_Click(object sender, System.EventArgs e)
		{
			try
			{
				CExcComponent pComp = new CExcComponent();
				pComp.TestException();
			}
			catch (Exception ee)
			{
				// The exception is recorded in the Visual Basic Err state while the message box
				// shows it, then cleared.
				ProjectData.SetProjectError(ee);
				Interaction.MsgBox(ee.Message, MsgBoxStyle.OkOnly, null);
				ProjectData.ClearProjectError();
			}
		}
	}
}
