/*
 * Minimal record that carries only a string Id for a task.
 */
namespace JalroNex
{
    public class TaskEntity
    {
        public string Id { get; set; }
    }
}
