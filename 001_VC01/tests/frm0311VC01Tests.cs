/*
 * Tests drive the VC01 calculator window end to end. RunProgram starts the assembly's entry point
 * on its own STA thread and waits for the frm0311VC01 window to get a handle. It then runs each
 * test body on the UI thread through Invoke. ClickForWarning clicks the calculate button and
 * captures any message box with a timer that ticks inside that box's modal loop. Dropped sends
 * keys straight to OnKeyPress to check the input filter.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using VC01;
using Xunit;

public class frm0311VC01Tests
{
    // Starts the program through its entry point, Module.Main, runs job with the window it opened on
    // the UI thread, then closes the window and checks that Main returned 0.
    static void RunProgram(Action<Form> job)
    {
        int exitCode = -1;
        // The cast requires Main to return int; exitCode stays -1 until Main returns.
        var program = new Thread(() => exitCode = (int)typeof(frm0311VC01).Assembly.EntryPoint.Invoke(null, null));
        // Windows Forms needs a single-threaded apartment for its message loop and message boxes.
        program.SetApartmentState(ApartmentState.STA);
        program.Start();
        Form form;
        // Both conditions are polled because Invoke throws while the form has no handle, so
        // finding it in OpenForms is not enough.
        while ((form = Application.OpenForms.OfType<frm0311VC01>().FirstOrDefault()) == null || !form.IsHandleCreated)
        {
            Assert.True(program.IsAlive, "the program ended before its window opened");
            Thread.Sleep(50);
        }
        try { form.Invoke(job, form); }
        finally { form.Invoke((Action)form.Close); }
        // The 10000 ms bound keeps a hung Main from blocking the whole test run.
        Assert.True(program.Join(10000));
        Assert.Equal(0, exitCode);
    }

    // Clicks 計算(&C); a timer in the message box's own loop reads its caption and text (Mono's
    // MessageBoxForm keeps the text in msgbox_text) and closes it. Null when no box was shown.
    static string ClickForWarning(Form form)
    {
        string warning = null;
        // A Windows Forms timer is needed because PerformClick blocks while the modal box runs;
        // its Tick is then delivered by the box's own message loop on the UI thread.
        var timer = new System.Windows.Forms.Timer { Interval = 50 };
        timer.Tick += delegate
        {
            // Any open form other than the main window is taken to be the message box.
            var box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f != form);
            if (box == null) return;
            // Stopping before closing keeps a later tick from reading another form.
            timer.Stop();
            warning = box.Text + ": " + box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box);
            box.Close();
        };
        timer.Start();
        ((Button)form.Controls["cmdCalc"]).PerformClick();
        // Disposing after the click returns stops the timer when no box appeared and warning stays
        // null.
        timer.Dispose();
        return warning;
    }

    // Raises KeyPress on the box as a typed key would and tells whether a handler dropped the key.
    static bool Dropped(Control box, char key)
    {
        var e = new KeyPressEventArgs(key);
        // OnKeyPress is protected, so reflection calls it; the form's KeyPress handlers run
        // synchronously and may set Handled.
        typeof(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(box, new object[] { e });
        return e.Handled;
    }

    [Fact]
    public void Start_OpensWindowWithOperatorsAndEmptyBoxes()
    {
        RunProgram(form =>
        {
            var cboTerm = (ComboBox)form.Controls["cboTerm"];
            Assert.Equal("VC++.NET Form Sample 1", form.Text);
            Assert.Equal(ComboBoxStyle.DropDownList, cboTerm.DropDownStyle);
            // These are full-width operator characters, and their order gives the indexes 0 to 3
            // that Calc uses below.
            Assert.Equal(new object[] { "＋", "－", "×", "÷" }, cboTerm.Items.Cast<object>());
            Assert.All(new[] { "txtNum1", "txtNum2", "txtAns" }, name => Assert.Equal("", form.Controls[name].Text));
        });
    }

    [Fact]
    public void Calculate_PutsEachResultIntoTxtAns()
    {
        RunProgram(form =>
        {
            string Calc(string num1, string num2, int term)
            {
                form.Controls["txtNum1"].Text = num1;
                form.Controls["txtNum2"].Text = num2;
                ((ComboBox)form.Controls["cboTerm"]).SelectedIndex = term;
                // Asserting no warning first makes a validation failure show up here rather than
                // as a stale txtAns value.
                Assert.Null(ClickForWarning(form));
                return form.Controls["txtAns"].Text;
            }
            Assert.Equal("9.5", Calc("7.5", "2", 0));
            Assert.Equal("5.5", Calc("7.5", "2", 1));
            Assert.Equal("15", Calc("7.5", "2", 2));
            Assert.Equal("3.75", Calc("7.5", "2", 3));
            // 5 divided by 0 yields double infinity, shown as "Infinity", not as a warning.
            Assert.Equal("Infinity", Calc("5", "0", 3));
        });
    }

    [Fact]
    public void InputFilter_TakesDigitsOnePeriodAndBackspace()
    {
        RunProgram(form =>
        {
            foreach (var box in new[] { form.Controls["txtNum1"], form.Controls["txtNum2"] })
            {
                Assert.False(Dropped(box, '7'));
                Assert.False(Dropped(box, '.'));
                Assert.False(Dropped(box, '\b'));
                Assert.True(Dropped(box, 'a'));
                box.Text = "1.5";
                // With "1.5" already holding a period, a second period is dropped.
                Assert.True(Dropped(box, '.'));
            }
        });
    }

    [Fact]
    public void FocusColour_EnteredFieldIsLimeAndLeftFieldInfo()
    {
        RunProgram(form =>
        {
            // txtNum1 starts lime because it has focus when the window opens.
            Assert.Equal(Color.Lime, form.Controls["txtNum1"].BackColor);
            form.Controls["txtNum2"].Focus();
            Assert.Equal(SystemColors.Info, form.Controls["txtNum1"].BackColor);
            Assert.Equal(Color.Lime, form.Controls["txtNum2"].BackColor);
        });
    }

    [Fact]
    public void Warnings_NumberFocusesItsBoxAndMissingOperatorIsNamed()
    {
        RunProgram(form =>
        {
            form.Controls["txtNum2"].Focus();
            // A lone "." counts as no number, and the warning moves focus from txtNum2 back to
            // txtNum1.
            form.Controls["txtNum1"].Text = ".";
            Assert.Equal("VC++.NET Form Sample 1: 数値を指定してください。", ClickForWarning(form));
            Assert.Equal("txtNum1", form.ActiveControl.Name);

            form.Controls["txtNum1"].Text = "1";
            Assert.Equal("VC++.NET Form Sample 1: 数値を指定してください。", ClickForWarning(form));
            Assert.Equal("txtNum2", form.ActiveControl.Name);

            form.Controls["txtNum2"].Text = "2";
            Assert.Equal("VC++.NET Form Sample 1: 演算子を選択してください。", ClickForWarning(form));
            // The operator warning leaves txtAns unchanged.
            Assert.Equal("", form.Controls["txtAns"].Text);
        });
    }
}
