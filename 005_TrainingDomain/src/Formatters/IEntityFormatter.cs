/*
 * Converts an entity of type T to one string line and back again.
 */
namespace Training.Domain.Formatters
{
    public interface IEntityFormatter<T>
    {
        string GetString(T entity);

        T GetEntity(string line);
    }
}
