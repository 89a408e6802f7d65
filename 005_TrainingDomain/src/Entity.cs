/*
 * Base type for domain objects, giving each one a settable Guid Id.
 */
using System;

namespace Training.Domain
{
    public abstract class Entity
    {
        public Guid Id { get; set; }
    }
}
