/*
 * Checks that a running GetCourses web service serves cached data within the requested maximum age
 * and reloads when asked. The helper posts the age as a form field and splits the reply into a
 * source label, a timestamp and the course data.
 */
namespace DataCaching.Tests
{
	using System.Collections.Specialized;
	using System.Linq;
	using System.Net;
	using System.Text;
	using System.Text.RegularExpressions;
	using System.Threading;
	using System.Xml.Linq;
	using Xunit;

	/// <summary>
	///    Calls GetCourses through the host that ../start.sh runs (test.sh starts it anew).
	/// </summary>
	public class GetCoursesTests
	{
		private const string Url = "http://127.0.0.1:8091/WebServiceCachingExample.asmx/GetCourses";
		/// <summary>
		/// Groups: 1 is the source label, 2 the timestamp, 3 the payload; Singleline lets the
		/// payload span newlines.
		/// </summary>
		private static readonly Regex Answer = new Regex("^<!-- (.*) at (.*)-->(.*)$", RegexOptions.Singleline);

		private static Match GetCourses(int intMaximumAgeInSeconds)
		{
			using (WebClient client = new WebClient())
			{
				NameValueCollection form = new NameValueCollection();
				form.Add("intMaximumAgeInSeconds", intMaximumAgeInSeconds.ToString());
				string body = Encoding.UTF8.GetString(client.UploadValues(Url, form));
				// The reply wraps its string in one XML element, so Value yields the inner text to
				// match.
				Match answer = Answer.Match(XElement.Parse(body).Value);
				Assert.True(answer.Success, body);
				return answer;
			}
		}

		[Fact]
		public void ServesLiveDataThenTheCacheWithinTheMaximumAgeThenLiveDataAgain()
		{
			Match first = GetCourses(60);
			Match cached = GetCourses(60);
			// Waiting over a second lets the reloaded timestamp differ from the first.
			Thread.Sleep(1100);
			// A negative age is expected to skip the cache and yield live data.
			Match reloaded = GetCourses(-1);

			Assert.Equal("live data Created", first.Groups[1].Value);
			Assert.Equal("Data from Cache, Cache Created", cached.Groups[1].Value);
			Assert.Equal(first.Groups[2].Value, cached.Groups[2].Value);
			Assert.Equal(first.Groups[3].Value, cached.Groups[3].Value);
			Assert.Equal("live data Created", reloaded.Groups[1].Value);
			Assert.NotEqual(first.Groups[2].Value, reloaded.Groups[2].Value);
			Assert.Equal(first.Groups[3].Value, reloaded.Groups[3].Value);
			Assert.Equal(new[] { "INFO101", "INFO210", "INFO315" },
				XElement.Parse(first.Groups[3].Value).Elements("Table").Select(row => (string)row.Element("course_id")));
		}
	}
}
