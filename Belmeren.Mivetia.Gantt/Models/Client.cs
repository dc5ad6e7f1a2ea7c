/*
 * Holds one client's id, code, name and branch, set only through the four-argument constructor;
 * the parameterless one leaves the strings null and Id 0.
 */
using MySql.Data.MySqlClient;
using Belmeren.Database;

namespace Belmeren.Mivetia.Gantt.Models
{
	public sealed class Client
	{
        public Client()
        {
        }

        public Client( int id, string code, string name, string branch )
        {
            this.Id = id;
            this.Code = code;
            this.Name = name;
            this.Branch = branch;
        }

        public string Branch { get; private set; }
        public string Code { get; private set; }
        public int Id { get; private set; }
        public string Name { get; private set; }
	}
}
