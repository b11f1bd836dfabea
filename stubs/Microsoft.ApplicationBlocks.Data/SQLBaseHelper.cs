// STAND-IN: a small replacement for the data access helper SQLBaseHelper of the namespace
// Microsoft.ApplicationBlocks.Data, which can't be had here. It holds only the calls part 013
// makes, and does the real work through the SQLBase provider (stubs/Gupta.SQLBase.Data): each
// call opens its own connection; a reader closes that connection when it is closed.
using System.Data;
using Gupta.SQLBase.Data;

namespace Microsoft.ApplicationBlocks.Data
{
    public static class SQLBaseHelper
    {
        public static SQLBaseDataReader ExecuteReader(string connectionString, CommandType commandType, string commandText, params SQLBaseParameter[] commandParameters)
        {
            var connection = new SQLBaseConnection(connectionString);
            connection.Open();
            try
            {
                return (SQLBaseDataReader)Command(connection, commandType, commandText, commandParameters).ExecuteReader(CommandBehavior.CloseConnection);
            }
            catch
            {
                connection.Close();
                throw;
            }
        }

        public static int ExecuteNonQuery(string connectionString, CommandType commandType, string commandText, params SQLBaseParameter[] commandParameters)
        {
            using (var connection = new SQLBaseConnection(connectionString))
            {
                connection.Open();
                return Command(connection, commandType, commandText, commandParameters).ExecuteNonQuery();
            }
        }

        static SQLBaseCommand Command(SQLBaseConnection connection, CommandType commandType, string commandText, SQLBaseParameter[] commandParameters)
        {
            var command = new SQLBaseCommand(commandText, connection) { CommandType = commandType };
            foreach (SQLBaseParameter parameter in commandParameters)
                command.Parameters.Add(parameter);
            return command;
        }
    }
}
