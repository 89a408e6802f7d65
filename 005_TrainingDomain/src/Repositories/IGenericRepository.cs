/*
 * Storage contract for T: list all entities, save one and get back the stored entity, or remove
 * one by Guid id.
 */
using System;
using System.Collections.Generic;

namespace Training.Domain.Repositories
{
    public interface IGenericRepository<T>
    {
        IEnumerable<T> GetAll();

        T Save(T entity);

        void Remove(Guid id);
    }
}
