// Stand-in for the EnterpriseDT logging classes, which no registry serves: the FTP client's
// commands and replies go to the appenders' files.
using System;
using System.Collections.Generic;
using System.IO;

namespace EnterpriseDT.Util.Debug
{
	public enum Level { OFF, ALL }

	public class FileAppender
	{
		private string path;

		public FileAppender (string path)
		{
			this.path = path;
		}

		internal void Log (string text)
		{
			File.AppendAllText (path, DateTime.Now.ToString ("s") + " " + text + Environment.NewLine);
		}
	}

	public static class Logger
	{
		private static List<FileAppender> appenders = new List<FileAppender> ();

		public static Level CurrentLevel { get; set; }

		public static void AddAppender (FileAppender appender)
		{
			lock (appenders) {
				appenders.Add (appender);
			}
		}

		internal static void Log (string text)
		{
			if (CurrentLevel == Level.OFF) {
				return;
			}
			lock (appenders) {
				foreach (FileAppender appender in appenders) {
					appender.Log (text);
				}
			}
		}
	}
}
