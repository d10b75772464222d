namespace DataCaching
{
	using System;
	using System.ComponentModel;
	using System.Data;
	using System.Web;
	using System.Web.Services;
	/// <summary>
	///    Web service that returns course data, cached in application state.
	/// </summary>
	public class WebServiceCachingExample : System.Web.Services.WebService
	{
		public	WebServiceCachingExample()
		{
			//CODEGEN: This call is required by the ASP+ Web Services Designer
			InitializeComponent();
		}

		private System.ComponentModel.IContainer components = null;
        private void InitializeComponent()
		{
		}
		/// <summary> 
		///    Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if(disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);		
		}
		#region "Method"
		private int ExecuteCoursesQuery()
		{
			string strConn;
			string strSQL;
			strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + this.Server.MapPath("courses.mdb");
			strSQL = "Select * from Courses where dyear='2001' and term='A' and department='INFO'";
			System.Data.OleDb.OleDbDataAdapter oleDbDataAdapter1 = new System.Data.OleDb.OleDbDataAdapter(strSQL, strConn);
			DataSet myDataSet = new DataSet();
			// Fill opens and closes the connection itself when it is not already open.
			oleDbDataAdapter1.Fill(myDataSet);
			// GetCourses tests only this key before reading the timestamp, so both keys must be
			// set together.
			Application.Set("InfoCoursesCache", myDataSet.GetXml());		
			Application.Set("InfoCoursesCacheTimestamp", System.DateTime.Now);
			// Both callers ignore this value.
			return 1;
		}
		#endregion

		#region "Web Methods"
		[WebMethod]
		public string GetCourses(int intMaximumAgeInSeconds)
		{						
			DateTime dtCacheExpiry;
			// Check whether the data is in the cache
			if (Application.Get("InfoCoursesCache") != null)
			{
				dtCacheExpiry = System.Convert.ToDateTime(Application.Get("InfoCoursesCacheTimestamp"));
				// Worked example: stored at 10:00:00 with a max age of 60 gives an expiry of
				// 10:01:00, so a call at 10:01:01 reloads.
				dtCacheExpiry = dtCacheExpiry.AddSeconds(intMaximumAgeInSeconds);
				// Compare is positive only once now is strictly past the expiry, so a max age of
				// zero reloads on nearly every call and a negative age always reloads.
				if (System.DateTime.Compare(System.DateTime.Now, dtCacheExpiry) > 0)
				{
					//The cached data is expired (maximum age reached)
					ExecuteCoursesQuery();
					// The timestamp read here is the one the reload just stored.
					return  "<!-- live data Created at " + Application.Get("InfoCoursesCacheTimestamp").ToString() + "-->" 
						+ Application.Get("InfoCoursesCache").ToString() ;
				}
				else
				{
					// The cached data has not reached maximum age
					return "<!-- Data from Cache, Cache Created at " + Application.Get("InfoCoursesCacheTimestamp").ToString() + "-->" 
							+ Application.Get("InfoCoursesCache").ToString() ;
				}
			}
			else
			{
				//Data is not cached
				ExecuteCoursesQuery();
				return  "<!-- live data Created at " + Application.Get("InfoCoursesCacheTimestamp").ToString() + "-->"
						+ Application.Get("InfoCoursesCache").ToString() ;
			}			
		}		
		#endregion
	}
}
