using System;
using System.Windows.Forms;
using training;

// A quiz form on training.Ans: the question, three option buttons and the count of right answers.
// Arguments, if given, are the options (1-3) to click for the questions in turn: the form clicks
// them itself, prints the count and closes.
class QuizForm : Form
{
    readonly Ans ans = new Ans();
    readonly Label question = new Label { Dock = DockStyle.Top, Height = 60 };
    readonly Label count = new Label { Dock = DockStyle.Bottom, Height = 30 };
    readonly Button[] options = new Button[3];

    QuizForm()
    {
        Text = "Quiz";
        Width = 600;
        Height = 260;
        var panel = new FlowLayoutPanel { Dock = DockStyle.Fill };
        for (int i = 0; i < 3; i++)
        {
            int option = i;
            options[i] = new Button { Width = 180, Height = 100 };
            options[i].Click += (s, e) => Answer(option);
            panel.Controls.Add(options[i]);
        }
        Controls.Add(panel);
        Controls.Add(question);
        Controls.Add(count);
        count.Text = ans.GetCorrect;
        ans.Question(question);
        ans.Test(options[0], options[1], options[2]);
    }

    void Answer(int option)
    {
        ans.Correct(option, count);
        ans.Index++;
        if (ans.Index < 3)
        {
            ans.Question(question);
            ans.Test(options[0], options[1], options[2]);
        }
        else
        {
            foreach (var button in options) button.Enabled = false;
        }
    }

    [STAThread]
    static void Main(string[] args)
    {
        var form = new QuizForm();
        if (args.Length > 0)
            form.Shown += (s, e) =>
            {
                foreach (var arg in args) form.options[int.Parse(arg) - 1].PerformClick();
                Console.WriteLine(form.count.Text);
                form.Close();
            };
        Application.Run(form);
    }
}
