/*
 * Runs a three-question multiple-choice quiz on Windows Forms controls. Question shows the
 * question at Index, Test fills three controls with the next group of options and advances
 * TestIndex, and Correct checks the chosen option against the boolTest row for Index and updates
 * the score text. The caller changes Index between questions, because this class never does.
 */
using System;
using System.Collections.Generic;

namespace training
{
    public class Ans
    {
        #region constructor
        /// <summary>
        /// Both counters start at the first question and the first option group, and the score text
        /// shows zero correct.
        /// </summary>
        public Ans()
        {
            Index = 0;
            TestIndex = 0;
            GetCorrect = "Правильные ответы: 0 из 3";
        }
        #endregion

        private List<string> questions = new List<string>() { "Как называется меню, отображаемое после щелчка правой кнопкой мыши на любой файл", 
            "Каким образом можно скопировать сразу несколько файлов в папке?", "Где в компьютере указывается язык раскладки клавиатуры?"};
        private List<string> answers = new List<string>() { "Контекстное меню", "Нажав левую кнопку мыши и, не отпуская ее, обвести прямоугольником необходимые объекты", "Microsoft Word" };
        /// <summary>
        /// Options are stored in groups of three, one group per question and in question order, so
        /// group n starts at entry 3n.
        /// </summary>
        private List<string> test = new List<string>() { "Меню файла", "Свойства файла", "Контекстное меню", "При помощи сочетания клавиш Alt+Ctrl+N", 
            "Нажав левую кнопку мыши и, не отпуская ее, обвести прямоугольником необходимые объекты", "Выделив файлы с помощью правой кнопки мыши",
            "Сверху слева", "Внизу справа", "В свойствах рабочего стола"};
        /// <summary>
        /// The row is the question's Index and the column is the option's position in its group;
        /// for example, row 0 has only column 2 true, so the third option is correct for the first
        /// question.
        /// </summary>
        private bool[,] boolTest = new bool[,] { 
            {false, false, true }, 
            {false, true, false }, 
            {false, true, false } };
        private int correct = 0;
        public int TestIndex
        {
            get; set;
        }
        public int Index
        {
            get; set;
        }
        public string GetCorrect
        {
            get; set;
        }

        
        /// <summary>
        /// Index must be 0 to 2, or the list lookup throws.
        /// </summary>
        public void Question(System.Windows.Forms.Control control)
        {
        control.Text = questions[Index];
        }
        /// <summary>
        /// For example, TestIndex 3 shows entries 3 to 5 and leaves TestIndex at 6. A fourth call
        /// throws because the list holds nine entries.
        /// </summary>
        public void Test(System.Windows.Forms.Control control1, System.Windows.Forms.Control control2, System.Windows.Forms.Control control3)
        {
            control1.Text = test[TestIndex];
            TestIndex++;
            control2.Text = test[TestIndex];
            TestIndex++;
            control3.Text = test[TestIndex];
            TestIndex++;
        }

        /// <summary>
        /// i must be 0 to 2, or the array lookup throws. A wrong answer or an Index outside 0 to 2
        /// leaves the score and the control unchanged.
        /// </summary>
        public void Correct(int i, System.Windows.Forms.Control control)
        {
            if (Index == 0)
            {
                if (boolTest[0, i] == true)
                {
                    correct++;
                    GetCorrect = "Правильные ответы: " + correct.ToString() + " из 3";
                    control.Text = GetCorrect;
                    return;
                } 
            }

            if (Index == 1)
            {
                if (boolTest[1, i] == true)
                {
                    correct++;
                    GetCorrect = "Правильные ответы: " + correct.ToString() + " из 3";
                    control.Text = GetCorrect;
                    return;
                } 
            }

            if (Index == 2)
            {
                if (boolTest[2, i] == true)
                {
                    correct++;
                    GetCorrect = "Правильные ответы: " + correct.ToString() + " из 3";
                    control.Text = GetCorrect;
                }
            }
        }
    }
}
