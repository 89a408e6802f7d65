/*
 * Stores entities of one type as lines in a CSV file whose path comes from the app setting named
 * after the type plus ".CsvData". Subclasses supply the line-to-entity and entity-to-line
 * conversions. Every save or removal reads the whole file, edits the list in memory and rewrites
 * the whole file.
 */
using System;
using System.IO;
using System.Linq;
using Training.Domain;
using Training.Domain.Exception;
using Training.Domain.Repositories;
using System.Configuration;

namespace Training.Data.Repositories
{
    public abstract class GenericCsvRepository<T> : IGenericRepository<T> where T : Entity
    {
        protected abstract string GetString(T entity);

        protected abstract T GetEntity(string line);

        private string CsvData
        {
            get
            {
                return ConfigurationManager.AppSettings[typeof(T).Name + ".CsvData"];
            }
        }
        

        public System.Collections.Generic.IEnumerable<T> GetAll()
        {
            var lines = File.ReadAllLines(CsvData);
            // The Select is deferred, so a line that cannot be parsed throws only when enumeration
            // reaches it.
            return lines.Select(l => GetEntity(l));
        }


        public T Save(T obj)
        {
            var list = GetAll().ToList();
            // SingleOrDefault throws if the file already holds two rows with this Id.
            var entity = list.SingleOrDefault(t => t.Id == obj.Id);
            if (entity != null) list.Remove(entity);
            // A replaced entity moves to the end of the file instead of keeping its old position.
            list.Add(obj);
            Save(list);
            return obj;
        }


        public void Remove(Guid id)
        {
            var list = GetAll().ToList();
            var entity = list.SingleOrDefault(t => t.Id == id);
            if (entity == null) throw new ItemNotFoundException();
            list.Remove(entity);
            Save(list);
        }

        private void Save(System.Collections.Generic.List<T> list)
        {
            var lines = list.Select(t =>  GetString(t));
            File.WriteAllLines(CsvData, lines);
        }
    }
}
