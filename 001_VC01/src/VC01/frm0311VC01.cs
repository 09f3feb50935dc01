/*
 * A four-function calculator window built from two operand text boxes, an operator combo box, a
 * calculate button and a read-only answer box. Load fills the combo box with the four operator
 * symbols and clears all three text boxes. While typing, the key filter lets only digits, a single
 * decimal point and backspace reach the operand boxes, and the focus handlers colour whichever
 * field is being edited. The button handler parses both operands, applies the chosen operator and
 * writes the result, or shows a warning and moves focus back to the field at fault.
 */
namespace VC01
{
	using System;
	using System.Drawing;
	using System.Windows.Forms;

	/// <summary>
	///    [ フォーム 0311VC01 はデモンストレーションです。 ]
	///    電卓フォームサンプル（C++.NET版）
	/// </summary>
	public class frm0311VC01 : System.Windows.Forms.Form
	{
		private System.Windows.Forms.TextBox txtNum1;
		private System.Windows.Forms.ComboBox cboTerm;
		private System.Windows.Forms.TextBox txtNum2;
		private System.Windows.Forms.Button cmdCalc;
		private System.Windows.Forms.TextBox txtAns;
		/// <summary>
		///    必要なデザイナ変数です。
		/// </summary>
		private System.ComponentModel.Container components;

		//=========================================================
		//						フォーム開始
		//=========================================================
		public frm0311VC01()
		{
			//
			// Windows フォーム デザイナ サポートに必要です。
			//
			InitializeComponent();
		}

		//=========================================================
		//				フォームクローズ時のアンマネージリソース開放
		//=========================================================

		/// <summary>
		/// 使用されているリソースに後処理を実行します。
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Managed components are released only when disposal is explicit, not from the
			// finalizer; the null check covers a form that holds no components.
			if( disposing )
				if(components != null)
					components.Dispose();

			base.Dispose( disposing );
		}

		//=========================================================
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。
		/// このメソッドの内容をコード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.txtNum1 = new System.Windows.Forms.TextBox();
			this.cboTerm = new System.Windows.Forms.ComboBox();
			this.txtNum2 = new System.Windows.Forms.TextBox();
			this.cmdCalc = new System.Windows.Forms.Button();
			this.txtAns = new System.Windows.Forms.TextBox();
			this.SuspendLayout();
			// 
			// txtNum1
			// 
			this.txtNum1.BackColor = System.Drawing.SystemColors.Window;
			this.txtNum1.Location = new System.Drawing.Point(64, 8);
			this.txtNum1.MaxLength = 10;
			this.txtNum1.Name = "txtNum1";
			this.txtNum1.Size = new System.Drawing.Size(216, 19);
			this.txtNum1.TabIndex = 0;
			this.txtNum1.Text = "txtNum1";
			this.txtNum1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.txtNum1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.subNumCheck);
			this.txtNum1.Leave += new System.EventHandler(this.subLostFocus);
			this.txtNum1.Enter += new System.EventHandler(this.subGotFocus);
			// 
			// cboTerm
			// 
			this.cboTerm.Location = new System.Drawing.Point(8, 32);
			this.cboTerm.Name = "cboTerm";
			this.cboTerm.Size = new System.Drawing.Size(48, 20);
			this.cboTerm.TabIndex = 1;
			this.cboTerm.Text = "cboTerm";
			this.cboTerm.Leave += new System.EventHandler(this.subLostFocus);
			this.cboTerm.Enter += new System.EventHandler(this.subGotFocus);
			// 
			// txtNum2
			// 
			this.txtNum2.Location = new System.Drawing.Point(64, 32);
			this.txtNum2.MaxLength = 10;
			this.txtNum2.Name = "txtNum2";
			this.txtNum2.Size = new System.Drawing.Size(216, 19);
			this.txtNum2.TabIndex = 2;
			this.txtNum2.Text = "txtNum2";
			this.txtNum2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.txtNum2.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.subNumCheck);
			this.txtNum2.Leave += new System.EventHandler(this.subLostFocus);
			this.txtNum2.Enter += new System.EventHandler(this.subGotFocus);
			// 
			// cmdCalc
			// 
			this.cmdCalc.Location = new System.Drawing.Point(8, 56);
			this.cmdCalc.Name = "cmdCalc";
			this.cmdCalc.Size = new System.Drawing.Size(272, 24);
			this.cmdCalc.TabIndex = 3;
			this.cmdCalc.Text = "計算(&C)";
			this.cmdCalc.Click += new System.EventHandler(this.cmdCalc_Click);
			// 
			// txtAns
			// 
			this.txtAns.Location = new System.Drawing.Point(64, 88);
			this.txtAns.Name = "txtAns";
			this.txtAns.ReadOnly = true;
			this.txtAns.Size = new System.Drawing.Size(216, 19);
			this.txtAns.TabIndex = 4;
			this.txtAns.Text = "txtAns";
			this.txtAns.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// frm0311VC01
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
			this.ClientSize = new System.Drawing.Size(288, 118);
			this.Controls.Add(this.txtAns);
			this.Controls.Add(this.cmdCalc);
			this.Controls.Add(this.txtNum2);
			this.Controls.Add(this.cboTerm);
			this.Controls.Add(this.txtNum1);
			this.Name = "frm0311VC01";
			this.Text = "VC++.NET Form Sample 1";
			this.Load += new System.EventHandler(this.frm0311VC01_Load);
			this.ResumeLayout(false);
		}

		//=========================================================
		/// <summary>
		///   [ frm0311VC01 Load 発生時の処理 ]
		///   ・フォームロード時の初期化
		/// </summary>
		private void frm0311VC01_Load(
			object sender,
			System.EventArgs e
		)
		{
			//-------コンボボックス初期化---------------------------
			cboTerm.DropDownStyle = ComboBoxStyle.DropDownList;
			// DropDownList (set just above) confines the text to these items or empty, which is
			// what the string comparisons in cmdCalc_Click rely on.
			cboTerm.BeginUpdate();
			cboTerm.Items.Clear();
			cboTerm.Items.Add("＋");
			cboTerm.Items.Add("－");
			cboTerm.Items.Add("×");
			cboTerm.Items.Add("÷");
			cboTerm.EndUpdate();
			//-------テキストボックス初期化------------------------
			txtNum1.Text = "";
			txtNum2.Text = "";
			txtAns.Text = "";
			return;
		}

		//=========================================================
		/// <summary>
		///   [ Num TextBox KeyPress 発生時の処理 ]
		///   ・数字入力時の数字チェック
		/// </summary>
		private void subNumCheck(
			object sender,
			System.Windows.Forms.KeyPressEventArgs e
		)
		{
			// Shared by both operand boxes, so the sender decides which text is checked; a second
			// '.' is dropped, e.g. "1.5" followed by '.' stays "1.5".
			if ( e.KeyChar == '.' )
			{
				// 引数 sender を TextBox 型にキャスト
				if( ( sender as TextBox ).Text.IndexOf( '.' ) >= 0 )
					e.Handled = true;
			}
			else if( e.KeyChar >= '0' && e.KeyChar <= '9' )
				return;
			else if( e.KeyChar != '\b' )
				e.Handled = true;
			// Every other key, including '-', is suppressed, so typed operands cannot be negative.
			return;
		}

		//=========================================================
		/// <summary>
		///   [ TextBox GotFocus 発生時の処理 ]
		///   ・現在入力中のフィールドが色の変更
		/// </summary>
		private void subGotFocus(
			object sender,
			System.EventArgs e
		)
		{
			// 引数 sender を Control 型にキャスト
			System.Windows.Forms.Control ctrl = sender as System.Windows.Forms.Control;
			// Wired to the Enter event of both operand boxes and the combo box.
			ctrl.BackColor = System.Drawing.Color.Lime;
			return;
		}

		//=========================================================
		/// <summary>
		///   [ TextBox LostFocus 発生時の処理 ]
		///   ・現在入力中のフィールドが色を元に戻す
		/// </summary>
		private void subLostFocus(
			object sender,
			System.EventArgs e
		)
		{
			// 引数 sender を Control 型にキャスト
			System.Windows.Forms.Control ctrl = sender as System.Windows.Forms.Control;
			// Leaving restores Info rather than the Window colour txtNum1 starts with, so that box
			// changes shade after its first visit.
			ctrl.BackColor = System.Drawing.SystemColors.Info;
			return;
		}

		//=========================================================
		/// <summary>
		///   [ Cmd Click 発生時の処理 ]
		///   ・計算実行
		/// </summary>
		private void cmdCalc_Click(
			object sender,
			System.EventArgs e
		)
		{ 
			// The nested try blocks tell which operand failed to parse, so the right field gets
			// focus; an empty box also throws here.
			try
			{
				double num1 = Convert.ToDouble( txtNum1.Text );
				try
				{
					double num2 = System.Convert.ToDouble( txtNum2.Text );
					if( string.Compare( cboTerm.Text, "＋" ) == 0 )
					{
						txtAns.Text = (num1 + num2).ToString();
					}
					else if ( string.Compare( cboTerm.Text, "－" ) == 0 )
					{
						txtAns.Text = (num1 - num2).ToString();
					}
					else if ( string.Compare( cboTerm.Text, "×" ) == 0 )
					{
						txtAns.Text = (num1 * num2).ToString();
					}
					else if ( string.Compare( cboTerm.Text, "÷" ) == 0 )
					{
						// Doubles do not throw on a zero divisor: 1 / 0 gives infinity and 0 / 0
						// gives NaN, and their text is shown as the answer.
						txtAns.Text = (num1 / num2).ToString();
					}
					else
					{
						// Reached when no operator has been chosen, since cboTerm.Text is then
						// empty.
						System.Windows.Forms.MessageBox.Show( 
							"演算子を選択してください。", 
							this.Text,
							System.Windows.Forms.MessageBoxButtons.OK,
							System.Windows.Forms.MessageBoxIcon.Warning );
					}
				}
				catch( System.Exception )
				{
					System.Windows.Forms.MessageBox.Show( 
						"数値を指定してください。", 
						this.Text,
						System.Windows.Forms.MessageBoxButtons.OK,
						System.Windows.Forms.MessageBoxIcon.Warning );
					this.txtNum2.Focus();
				}
			}
			catch( System.Exception )
			{
				System.Windows.Forms.MessageBox.Show( 
					"数値を指定してください。", 
					this.Text,
					System.Windows.Forms.MessageBoxButtons.OK,
					System.Windows.Forms.MessageBoxIcon.Warning );
				this.txtNum1.Focus();
			}
			return;
		}
	}
}
