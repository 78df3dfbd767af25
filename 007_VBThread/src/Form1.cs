/*
 * Runs one background counting thread behind a form, shows its progress, and lets buttons query,
 * suspend, resume and abort it, plus write and read a named thread-local slot. The field t is
 * shared by every handler, and null means no thread exists. The worker never touches controls
 * directly; each label update is marshalled to the UI thread with Invoke. Closing and Stop resume
 * a suspended thread before aborting it. The SetData and GetData clicks both run on the UI thread,
 * so GetData reads what the latest SetData on that thread wrote.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using System.ComponentModel;
using System.Threading;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;

namespace VBThread
{
	public class Form1 : System.Windows.Forms.Form
	{
		[STAThread]
		public static void Main()
		{
			Application.Run(new Form1());
		}

		#region " Code généré par le Concepteur Windows Form "

		#region " Paramètres colorés manuellement "

		[AccessedThroughProperty("Button3")]
		private Button _Button3;

		[AccessedThroughProperty("Button7")]
		private Button _Button7;

		[AccessedThroughProperty("Button6")]
		private Button _Button6;

		[AccessedThroughProperty("Button5")]
		private Button _Button5;

		[AccessedThroughProperty("Button4")]
		private Button _Button4;

		[AccessedThroughProperty("Label2")]
		private Label _Label2;

		[AccessedThroughProperty("Button2")]
		private Button _Button2;

		[AccessedThroughProperty("Label1")]
		private Label _Label1;

		[AccessedThroughProperty("Button1")]
		private Button _Button1;
		/// <summary>
		/// The setter detaches Click from the old button before storing the new one and attaching
		/// to it, so replacing a button moves the handler rather than leaving it on both;
		/// Synchronized locks on the form instance for the swap.
		/// </summary>
		internal virtual Button Button7
		{
			get
			{
				return this._Button7;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (!(_Button7 == null))
				{
					_Button7.Click -= new System.EventHandler(Button7_Click);
				}

				this._Button7 = value;
				if (!(_Button7 == null))
				{
					_Button7.Click += new System.EventHandler(Button7_Click);
				}

			}
		}
		internal virtual Button Button3
		{
			get
			{
				return this._Button3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (!(_Button3 == null))
				{
					_Button3.Click -= new System.EventHandler(Button3_Click);
				}

				this._Button3 = value;
				if (!(_Button3 == null))
				{
					_Button3.Click += new System.EventHandler(Button3_Click);
				}

			}
		}
		internal virtual Button Button6
		{
			get
			{
				return this._Button6;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (!(_Button6 == null))
				{
					_Button6.Click -= new System.EventHandler(Button6_Click);
				}

				this._Button6 = value;
				if (!(_Button6 == null))
				{
					_Button6.Click += new System.EventHandler(Button6_Click);
				}

			}
		}
		internal virtual Button Button5
		{
			get
			{
				return this._Button5;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (!(_Button5 == null))
				{
					_Button5.Click -= new System.EventHandler(Button5_Click);
				}

				this._Button5 = value;
				if (!(_Button5 == null))
				{
					_Button5.Click += new System.EventHandler(Button5_Click);
				}

			}
		}
		internal virtual Button Button1
		{
			get
			{
				return this._Button1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (!(_Button1 == null))
				{
					_Button1.Click -= new System.EventHandler(Button1_Click);
				}

				this._Button1 = value;
				if (!(_Button1 == null))
				{
					_Button1.Click += new System.EventHandler(Button1_Click);
				}

			}
		}
		/// <summary>
		/// Unlike the buttons, the label setters attach no events, so they only store the control.
		/// </summary>
		internal virtual Label Label1
		{
			get
			{
				return this._Label1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (!(_Label1 == null))
				{
				}

				this._Label1 = value;
				if (!(_Label1 == null))
				{
				}

			}
		}
		internal virtual Button Button2
		{
			get
			{
				return this._Button2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (!(_Button2 == null))
				{
					_Button2.Click -= new System.EventHandler(Button2_Click);
				}

				this._Button2 = value;
				if (!(_Button2 == null))
				{
					_Button2.Click += new System.EventHandler(Button2_Click);
				}

			}
		}
		internal virtual Button Button4
		{
			get
			{
				return this._Button4;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (!(_Button4 == null))
				{
					_Button4.Click -= new System.EventHandler(Button4_Click);
				}

				this._Button4 = value;
				if (!(_Button4 == null))
				{
					_Button4.Click += new System.EventHandler(Button4_Click);
				}

			}
		}
		internal virtual Label Label2
		{
			get
			{
				return this._Label2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (!(_Label2 == null))
				{
				}

				this._Label2 = value;
				if (!(_Label2 == null))
				{
				}

			}
		}
		#endregion

		/// <summary>
		/// Load and Closing are wired before InitializeComponent, whose button assignments go
		/// through the properties and so hook up each Click.
		/// </summary>
		public Form1() : base()
		{
			base.Load += new System.EventHandler(Form1_Load);
			base.Closing += new System.ComponentModel.CancelEventHandler(Form1_Closing);

			//Cet appel est requis par le Concepteur Windows Form.
			InitializeComponent();

		}

		private System.ComponentModel.Container components;

		//La méthode substituée Dispose du formulaire pour nettoyer la liste des composants.
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if ((components != null))
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		//REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
		//Elle peut être modifiée en utilisant le Concepteur Windows Form.  
		//Ne la modifiez pas en utilisant l'éditeur de code.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.Button4 = new System.Windows.Forms.Button();
			this.Button5 = new System.Windows.Forms.Button();
			this.Button6 = new System.Windows.Forms.Button();
			this.Button7 = new System.Windows.Forms.Button();
			this.Button1 = new System.Windows.Forms.Button();
			this.Button2 = new System.Windows.Forms.Button();
			this.Button3 = new System.Windows.Forms.Button();
			this.Label1 = new System.Windows.Forms.Label();
			this.Label2 = new System.Windows.Forms.Label();
			this.SuspendLayout();
			//
			//Button4
			//
			this.Button4.Location = new System.Drawing.Point(24, 88);
			this.Button4.Name = "Button4";
			this.Button4.Size = new System.Drawing.Size(112, 24);
			this.Button4.TabIndex = 0;
			this.Button4.Text = "Suspend";
			//
			//Button5
			//
			this.Button5.Location = new System.Drawing.Point(160, 24);
			this.Button5.Name = "Button5";
			this.Button5.Size = new System.Drawing.Size(112, 24);
			this.Button5.TabIndex = 0;
			this.Button5.Text = "Stop";
			//
			//Button6
			//
			this.Button6.Location = new System.Drawing.Point(160, 88);
			this.Button6.Name = "Button6";
			this.Button6.Size = new System.Drawing.Size(112, 24);
			this.Button6.TabIndex = 0;
			this.Button6.Text = "Resume";
			//
			//Button7
			//
			this.Button7.Location = new System.Drawing.Point(160, 136);
			this.Button7.Name = "Button7";
			this.Button7.Size = new System.Drawing.Size(112, 24);
			this.Button7.TabIndex = 0;
			this.Button7.Text = "GetData";
			//
			//Button1
			//
			this.Button1.Location = new System.Drawing.Point(24, 24);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(112, 24);
			this.Button1.TabIndex = 0;
			this.Button1.Text = "Start";
			//
			//Button2
			//
			this.Button2.Location = new System.Drawing.Point(24, 56);
			this.Button2.Name = "Button2";
			this.Button2.Size = new System.Drawing.Size(112, 24);
			this.Button2.TabIndex = 0;
			this.Button2.Text = "ThreadState";
			//
			//Button3
			//
			this.Button3.Location = new System.Drawing.Point(24, 136);
			this.Button3.Name = "Button3";
			this.Button3.Size = new System.Drawing.Size(112, 24);
			this.Button3.TabIndex = 0;
			this.Button3.Text = "SetData";
			//
			//Label1
			//
			this.Label1.Location = new System.Drawing.Point(16, 240);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(256, 16);
			this.Label1.TabIndex = 1;
			this.Label1.Text = "Label1";
			//
			//Label2
			//
			this.Label2.Location = new System.Drawing.Point(16, 192);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(256, 32);
			this.Label2.TabIndex = 1;
			this.Label2.Text = "Label2";
			//
			//Form1
			//
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(304, 266);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
				this.Button7,
				this.Button3,
				this.Button6,
				this.Button5,
				this.Button4,
				this.Label2,
				this.Button2,
				this.Label1,
				this.Button1
			});
			this.Name = "Form1";
			this.Text = "Test VB Thread";
			this.ResumeLayout(false);

		}

		#endregion

		private Thread t;
		/// <summary>
		/// The counter runs from 0 to 1000000 inclusive, which is 1,000,001 passes of at least 50
		/// ms each, about 14 hours before the thread ends on its own. Invoke blocks the worker
		/// until the UI thread has run the delegate.
		/// </summary>
		private void ThreadMethod()
		{
			long l;

			l = 0;
			do
			{
				// Controls belong to the UI thread, so the label is written there through Invoke.
				Invoke(new MethodInvoker(delegate
				{
					Label1.Text = "Thread itération " + System.Convert.ToString(l);
					Label1.Refresh();
				}));
				Thread.Sleep(50);
				l++;
			} while ((l <= 1000000));
			// On normal completion the thread re-enables Start itself, through the UI thread.
			Invoke(new MethodInvoker(delegate
			{
				Label1.Text = "Exiting Thread";
				Button1.Enabled = true;
			}));
		}
		private void Button1_Click(System.Object sender, System.EventArgs e)
		{
			// Each click replaces t. Start is disabled right after, so only one thread from this
			// button runs until Stop or normal completion re-enables it.
			t = new Thread(new ThreadStart(ThreadMethod));
			t.Start();
			// The short sleep gives the new thread a chance to start before its state is read and
			// shown.
			Thread.Sleep(10);
			Label2.Text = "ThreadState : " + System.Convert.ToString(t.ThreadState);
			Button1.Enabled = false;
		}

		private void Form1_Load(System.Object sender, System.EventArgs e)
		{

		}

		/// <summary>
		/// t stays non-null after the loop ends on its own, so closing then still calls Abort on
		/// the finished thread.
		/// </summary>
		private void Form1_Closing(System.Object sender, System.ComponentModel.CancelEventArgs e)
		{
			//On ferme le thread
			if (!(t == null))
			{
				ResumeIfSuspended();
				t.Abort();
			}
		}

		// A suspended thread cannot be aborted, so Close and Stop resume it first.
		private void ResumeIfSuspended()
		{
			// ThreadState is a flags value, so it is masked rather than compared. For example,
			// Suspended combined with WaitSleepJoin still leaves Suspended after the AND, which is
			// nonzero, so the thread is resumed.
			if ((t.ThreadState & (System.Threading.ThreadState.Suspended | System.Threading.ThreadState.SuspendRequested)) != 0)
				t.Resume();
		}

		private void Button2_Click(System.Object sender, System.EventArgs e)
		{
			if (!(t == null))
			{
				// MsgBox blocks until dismissed, so the state shown is read after the user closes
				// the box, not at the click.
				Interaction.MsgBox("Thread en cours...", MsgBoxStyle.Information, "Info");
				Label2.Text = "ThreadState : " + System.Convert.ToString(t.ThreadState);
			}
			else
			{
				Interaction.MsgBox("Pas de thread");
			}
		}

		private void Button4_Click(System.Object sender, System.EventArgs e)
		{
			if (!(t == null))
			{
				// A thread whose loop has ended cannot be suspended; its state is shown as it is.
				if (t.IsAlive)
					t.Suspend();
				Label2.Text = "ThreadState : " + System.Convert.ToString(t.ThreadState);
			}
		}

		private void Button5_Click(System.Object sender, System.EventArgs e)
		{
			if (!(t == null))
			{
				Label2.Text = "ThreadState : " + System.Convert.ToString(t.ThreadState);
				//On ferme le thread s il a pas ete ferme
				if (t.ThreadState == System.Threading.ThreadState.Stopped)
				{
				}
				else
				{
					ResumeIfSuspended();
					t.Abort();
					// With t null, ThreadState reports no thread and Close skips the abort.
					t = null;
					Button1.Enabled = true;
					Label2.Text = "ThreadState : Dead...";
				}
			}
		}

		private void Button6_Click(System.Object sender, System.EventArgs e)
		{
			if (!(t == null))
			{
				try
				{
					// Resume throws ThreadStateException when the thread is not suspended. The
					// catch swallows it, leaving the label unchanged.
					t.Resume();
					Label2.Text = "ThreadState : " + System.Convert.ToString(t.ThreadState);
				}
				catch (Exception)
				{

				}
			}
		}

		//Donnée locale du thread
		private int g_i;
		private void Button3_Click(System.Object sender, System.EventArgs e)
		{
			// g_i counts clicks, so the third click stores "Hello3".
			g_i++;
			LocalDataStoreSlot slot;
			// The same name returns the same slot on each call, so SetData and GetData share it.
			slot = Thread.GetNamedDataSlot("Test");
			// SetData stores the value for the calling thread only, here the UI thread; the worker
			// thread never sees it.
			Thread.SetData(slot, "Hello" + System.Convert.ToString(g_i));
		}

		private void Button7_Click(System.Object sender, System.EventArgs e)
		{
			LocalDataStoreSlot slot;
			slot = Thread.GetNamedDataSlot("Test");
			// Before any SetData on this thread, GetData returns null, the cast keeps null, and
			// the label shows empty text.
			Label2.Text = (string)Thread.GetData(slot);
		}
	}

}
