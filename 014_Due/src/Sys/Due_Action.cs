/*
 * Named, described action that takes a Hashtable of arguments. All three values are fixed at
 * construction through private setters, with no null checks, and ToString returns the name alone.
 */
using System;
using System.Collections;

namespace Due.Sys
{
    public class Due_Action : Due_IHasName, Due_IHasDescription
    {
        public Due_Action(string name, string description, Action<Hashtable> action)
        {
            Name = name;
            Description = description;
            Action = action;
        }

        public string Name { get; private set; }
        public string Description { get; private set; }
        public Action<Hashtable> Action { get; private set; }

        public override string ToString()
        {
            return this.Name;
        }
    }
}
