/*
 * Draws the console screens and turns each choice into the next step. The start menu leads to the
 * person list or to entering a new person. The list leads to one person's edit menu, and that menu
 * leads to editing one field, removing the person or going back. Reading input and storing are
 * left to Menu, Validation and Program, and each method here ends by handing the person or chosen
 * number to the next one.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Training.Domain;

namespace Training.Presentation
{
    public class Screen
    {

        public static void StartApplication()
        {
            Console.Clear();
            var menu = Menu.StartMenu();
            switch (menu)
            {
                case StartMenuEnum.ListPersons:
                    Program.ListsMenu();
                    break;
                case StartMenuEnum.CreatePerson:
                    CreateItem();
                    break;
            }
        }

        public static int ShowList(List<Person> persons)
        {
            Console.Clear();
            for (int i = 0; i < persons.Count(); i++)
            {
                var person = persons[i];
                // Rows are numbered from 0 in list order, so the number typed is an index into
                // persons. The N2 format shows Age() with two decimal places.
                Console.WriteLine($"{i}- "
                                  + $"{person.Vat}, "
                                  + $"{person.Name} "
                                  + $"{person.Surname}, "
                                  + $"{person.Age().ToString("N2")} Years old, "
                                  + $"{person.Salary} Euros");
            }

            Console.WriteLine("Select number row to make actions");
            return ValidateIfIdentifierExists(persons.Count(), Validation.ValidateReadLineInteger());
        }

        /// <summary>
        /// Accepts 0 up to numberOfItems inclusive and asks again otherwise. With numberOfItems 3,
        /// typing 4 or -1 repeats the prompt, and typing 3 is returned.
        /// </summary>
        private static int ValidateIfIdentifierExists(int numberOfItems, int selection)
        {
            if (!(selection <= numberOfItems && selection >= 0))
            {
                Console.WriteLine("Enter an existing item");
                return ValidateIfIdentifierExists(numberOfItems, Validation.ValidateReadLineInteger());
            }

            return selection;
        }

        public static void ShowItem(Person person)
        {
            Console.Clear();
            var selection = Menu.EditItemMenu(person);

            switch (selection)
            {
                case EditItemMenu.Exit:
                    StartApplication();
                    break;
                case EditItemMenu.RemoveItem:
                    Program.RemoveItem(person.Vat);
                    break;
                // Only 1 to 4 can reach default, since CheckIfItemExists lets through just the
                // defined values 0, 1, 2, 3, 4 and 9.
                default:
                    EditField(person, ((int) selection));
                    break;
            }
        }

        private static void EditField(Person person, int fieldIndex)
        {
            Console.WriteLine($"Person VAT: {person.Vat}");
            var label = person.GetLabelFieldToEdit(fieldIndex);
            var oldValue = person.GetValueFieldToEdit(fieldIndex);
            Console.WriteLine($"Edit {label}, OldValue {oldValue}");
            Console.WriteLine();
            Console.WriteLine($"Enter the new value. Respect the format");

            // Taken as typed, with no parsing here. The text goes unchanged to Program.SaveValue,
            // which passes it on to Person.RefreshValue.
            var newValue = Console.ReadLine();

            Program.SaveValue(person, fieldIndex, newValue);
        }

        public static void CreateItem()
        {
            var person = new Person();
            Console.Clear();
            Console.WriteLine("Enter Vat Number:");
            // Vat, Name and Surname accept any line, while the date and salary below repeat until
            // they parse.
            person.Vat = Console.ReadLine();
            Console.WriteLine("Enter Name:");
            person.Name = Console.ReadLine();
            Console.WriteLine("Enter Surname:");
            person.Surname = Console.ReadLine();
            Console.WriteLine("Enter Birth Date (dd/mm/yyyy):");
            person.Birthdate = Validation.ValidateReadLineDateTime();
            Console.WriteLine("Enter Salary (15000.50):");
            person.Salary = Validation.ValidateReadLineDecimal();

            Program.SaveItem(person);
        }
    }
}
