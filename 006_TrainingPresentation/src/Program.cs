/*
 * Starts the console app and holds the one person service that the list, save and remove steps
 * call. Screen and this class hand control to each other by calling the next screen as their last
 * step, usually Screen.StartApplication, instead of looping. Choosing Exit therefore lets every
 * pending call return in turn, and Main then ends.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Training.Domain;
using Training.Application.Services;

namespace Training.Presentation
{
    internal class Program
    {
        /// <summary>
        /// Must be assigned before any method here uses it, which Main does first.
        /// </summary>
        public static IPersonAppService personAppService { get; set; }

        static void Main(string[] args)
        {
            personAppService = new PersonAppService();
            Screen.StartApplication();
        }


        public static void ListsMenu()
        {
            Console.Clear();
            var persons = new List<Person>();
            var selection = -1;

            switch (Menu.ListPersonsMenu())
            {
                //Print all database
                case ListMenuEnum.AllPersons:
                    persons = personAppService.GetAll().ToList();
                    selection = Screen.ShowList(persons);
                    // ShowList accepts 0 to persons.Count, and the extra number Count goes back to
                    // the start menu. With three persons, 0 to 2 open that row for editing and 3
                    // returns. An empty list accepts only 0, which returns.
                    if (selection < persons.Count && persons[selection] != null)
                        EditPerson(persons[selection]);
                    else
                        Screen.StartApplication();
                    break;
                //Start main menu
                case ListMenuEnum.RebootApplication:
                    Screen.StartApplication();
                    break;
                //End Service
                case ListMenuEnum.Exit:
                    break;
            }
        }

        private static void EditPerson(Person person)
        {
            Console.Clear();
            Screen.ShowItem(person);
        }

        /// <summary>
        /// fieldIndex is 1 to 4 from EditItemMenu. The new text is written into that field and
        /// saved, then the start menu is shown.
        /// </summary>
        public static void SaveValue(Person person, int fieldIndex, string newValue)
        {
           //DoWork
           person.RefreshValue(fieldIndex, newValue);

           //Save
           personAppService.Save(person);
           
           //Exit
           Screen.StartApplication();
        }

        public static void SaveItem(Person person)
        {
            //Save
           personAppService.Save(person);
           
           //Exit
           Screen.StartApplication();
        }

        public static void RemoveItem(string vat)
        {
            // The person is removed by VAT alone, then the start menu is shown again.
            personAppService.RemoveItem(vat);
            Screen.StartApplication();
        }
    }
}
