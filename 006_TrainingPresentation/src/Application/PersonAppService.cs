using System;
using System.Collections.Generic;
using Training.Data.Repositories;
using Training.Domain;
using Training.Domain.Repositories;

namespace Training.Application.Services
{
    public interface IPersonAppService
    {
        IEnumerable<Person> GetAll();

        Person Save(Person person);

        void RemoveItem(string vat);
    }

    /// <summary>
    /// Person use cases over the CSV repository; a new person (Id still Guid.Empty) gets a new Id
    /// on Save, so several persons can be created.
    /// </summary>
    public class PersonAppService : IPersonAppService
    {
        private readonly IPersonRepository repository = new PersonCsvRepository();

        public IEnumerable<Person> GetAll()
        {
            return repository.GetAll();
        }

        public Person Save(Person person)
        {
            if (person.Id == Guid.Empty) person.Id = Guid.NewGuid();
            return repository.Save(person);
        }

        public void RemoveItem(string vat)
        {
            repository.Remove(vat);
        }
    }
}
