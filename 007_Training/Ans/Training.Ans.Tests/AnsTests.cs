/*
 * Drives training.Ans against bare WinForms labels. Question fills in the question of the step
 * chosen by Index, and Test fills in three options. Correct takes the position of the chosen
 * option and raises the count of right answers out of 3 only when that option is the step's right
 * one. GetCorrect gives the same text as the count label.
 */
using System;
using System.Windows.Forms;
using Xunit;

namespace Training.Ans.Tests
{
    public class AnsTests
    {
        private readonly training.Ans ans = new training.Ans();
        private readonly Label question = new Label(), one = new Label(), two = new Label(), three = new Label(), count = new Label();

        [Fact]
        public void EachStepShowsItsQuestionAndOptions()
        {
            ans.Question(question);
            ans.Test(one, two, three);
            Assert.StartsWith("Как называется меню", question.Text);
            Assert.Equal(new[] { "Меню файла", "Свойства файла", "Контекстное меню" }, new[] { one.Text, two.Text, three.Text });
            ans.Index++;
            // Test keeps its own position through the option sets, so it is called at every step.
            // The third call shows the third set, and a fourth call throws.
            ans.Test(one, two, three);
            ans.Index++;
            ans.Question(question);
            ans.Test(one, two, three);
            Assert.StartsWith("Где в компьютере", question.Text);
            Assert.Equal(new[] { "Сверху слева", "Внизу справа", "В свойствах рабочего стола" }, new[] { one.Text, two.Text, three.Text });
        }

        [Fact]
        public void CountGrowsOnlyOnRightAnswers()
        {
            count.Text = ans.GetCorrect;
            ans.Correct(2, count);
            Assert.Equal("Правильные ответы: 1 из 3", count.Text);
            ans.Index = 1;
            ans.Correct(0, count);
            Assert.Equal("Правильные ответы: 1 из 3", count.Text);
            ans.Correct(1, count);
            ans.Index = 2;
            ans.Correct(1, count);
            Assert.Equal("Правильные ответы: 3 из 3", count.Text);
            Assert.Equal(count.Text, ans.GetCorrect);
        }

        [Fact]
        public void FourthTestRunsPastTheOptions()
        {
            for (int i = 0; i < 3; i++) ans.Test(one, two, three);
            Assert.Throws<ArgumentOutOfRangeException>(() => ans.Test(one, two, three));
        }
    }
}
