// Stand-in for ADODB.Command and its Parameters (ADO): the command text takes its values at ?
// placeholders, in the order appended; they reach MySqlConnector as parameters, not as text.
using System.Collections.Generic;
using System.Linq;

namespace ADODB
{
    public class Parameter
    {
        public object Value { get; set; }
    }

    public class Parameters
    {
        internal readonly List<Parameter> List = new List<Parameter>();

        public void Append(object Object) { List.Add((Parameter)Object); }
    }

    public class Command
    {
        public Connection ActiveConnection { get; set; }
        public string CommandText { get; set; }
        public Parameters Parameters { get; } = new Parameters();

        /// <summary>The server takes the value's own type, so Name, Type, Direction and Size change nothing here.</summary>
        public Parameter CreateParameter(string Name = "", DataTypeEnum Type = DataTypeEnum.adEmpty, ParameterDirectionEnum Direction = ParameterDirectionEnum.adParamInput, int Size = 0, object Value = null)
        {
            return new Parameter { Value = Value };
        }

        public void Execute()
        {
            ActiveConnection.Run(TSql.Translate(CommandText), Values, cmd => cmd.ExecuteNonQuery());
        }

        internal List<object> Values { get { return Parameters.List.Select(p => p.Value).ToList(); } }
    }
}
