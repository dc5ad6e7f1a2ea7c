/*
 * Plans routes for an instruction's schedules one day at a time on the map control, inserts break
 * ("休憩") schedules along each route and draws the result. MapSearch first asks before deleting
 * existing breaks. For each distinct date it then sets the day's places as start, stops and goal,
 * searches, copies the route coordinates into the schedules and adds breaks through SetBreakPoint.
 * Between consecutive days it also searches a linking route from one day's last place to the next
 * day's first. IsWorking blocks re-entry, and the first search runs once the content has rendered.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Windows;
using AxAMSRCHV20Lib;
using System.Collections.Generic;
using Microsoft.VisualBasic;

namespace Belmeren.Mivetia.Delivery
{
	public partial class RouteGeneratorWindow : BaseWindow
	{
		/// <summary>
		/// Not readonly because OnDataContextChanged replaces it.
		/// </summary>
		private RouteGeneratorViewModel _viewModel;
		/// <summary>
		/// Ensures the map is initialised and searched only on the first ContentRendered.
		/// </summary>
		private bool _IsContentRendered;

		public RouteGeneratorWindow()
		{
			InitializeComponent();
			_viewModel = this.DataContext as RouteGeneratorViewModel;
			mapControl.OperatorInfo = _viewModel?.OperatorInfo;
		}

		public override OperatorInfo OperatorInfo
		{
			get => _viewModel.OperatorInfo;
			set
			{
				if (_viewModel != null)
				{
					_viewModel.OperatorInfo = value;
				}
			}
		}

		private void OnContentRendered(object sender, EventArgs e)
		{
			if (_IsContentRendered)
			{
				return;
			}

			mapControl.Initialize();
			mapControl.SetEditState(EditState.Reference);

			MapSearch();

			_IsContentRendered = true;
		}

		private void OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
		{
			// Returns while XamDataGrid1 is still null, as it is before InitializeComponent has
			// connected the named elements.
			if (XamDataGrid1 == null)
			{
				return;
			}

			_viewModel = this.DataContext as RouteGeneratorViewModel;
			_viewModel.DataPresenter = this.XamDataGrid1;
			// OperatorInfo here is read from the newly assigned view model.
			mapControl.OperatorInfo = OperatorInfo;
			mapControl.IsInstruction = true;
		}

		public void MapSearch()
		{
			if (_viewModel.IsWorking)
			{
				return;
			}

			// 休憩スケジュール削除
			if (_viewModel.Instruction.Schedules.Any(sch => sch.Work == "休憩"))
			{
				// No is the default; any answer but Yes leaves the schedules untouched and skips
				// the search.
				if (MessageBox.Show("休憩場所を削除して再検索します。よろしいですか?", "ルートおよび休憩場所生成",
					MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) != MessageBoxResult.Yes)
				{
					return;
				}

				// Iterating backwards keeps RemoveAt from shifting indices not yet visited.
				for (var i = _viewModel.Instruction.Schedules.Count - 1; i >= 0; i--)
				{
					if (_viewModel.Instruction.Schedules[i].Work == "休憩")
					{
						_viewModel.Instruction.Schedules.RemoveAt(i);
					}
				}
			}

			Mouse.OverrideCursor = Cursors.Wait;
			_viewModel.IsWorking = true;

			try
			{
				mapControl.SetCalculateType(CalculateType.Route, 4);
				mapControl.RouteConfig = RouteConfigFactory.Create();

				// Dates are distinct and kept in order of first appearance in Schedules, which
				// also sets the order of the day loop.
				var days = _viewModel.Instruction.Schedules
					.Select(sc => sc.OperatedDate.Date)
					.Distinct()
					.ToArray();

				var routes = new List<List<RoutePoint>>();

				using (var searcher = SearchManager.Create(OperatorInfo))
				{
					for (var i = 0; i < days.Count(); i++)
					{
						// Breaks and schedules without a place are left out; the remaining order
						// in Schedules sets the visiting order.
						var schedules = _viewModel.Instruction.Schedules
							.Where(sc => sc.OperatedDate.Date == days[i] && sc.Work != "休憩" && !string.IsNullOrEmpty(sc.Place))
							.ToArray();
						var places = schedules.Select(sc => sc.Place);

						// スタート地点設定
						mapControl.SetStartPoint(places.FirstOrDefault());
						// 経由地点設定
						var stops = places.Skip(1).Take(places.Count() - 2);
						if (stops.Any())
						{
							mapControl.SetStopAtPoint(stops);
						}
						// ゴール地点設定
						mapControl.SetGoalPoint(places.LastOrDefault());
						// 経路地点の情報取得
						var routePoints = mapControl.GetPoints();
						mapControl.SearchInstruction();
						var points = MapPresenter.GetPoints(mapControl.MapRoute);
						if (!points.Any())
						{
							mapControl.SearchInstruction();
							points = MapPresenter.GetPoints(mapControl.MapRoute);
						}

						if (points.Any())
						{
							// routePoints is indexed by schedule position, so it must hold at
							// least as many points as there are schedules.
							for (var j = 0; j < schedules.Count(); j++)
							{
								schedules[j].X = routePoints[j].X;
								schedules[j].Y = routePoints[j].Y;
							}
							SetBreakPoint(searcher, points, schedules);
							routes.Add(points);
						}

						// True for every day but the final one, since the dates are distinct.
						if (days[i] != days.Last())
						{
							mapControl.Clear();
							// スタート地点設定
							mapControl.SetStartPoint(places.LastOrDefault());
							// ゴール地点設定
							schedules = _viewModel.Instruction.Schedules
								.Where(sc => sc.OperatedDate.Date == days[i + 1] && sc.Work != "休憩" && !string.IsNullOrEmpty(sc.Place))
								.ToArray();
							// The linking route is skipped if the next day has no schedule with a place.
							if (schedules.Any())
							{
								mapControl.SetGoalPoint(schedules.Select(sc => sc.Place).First());

								mapControl.SearchInstruction();
								points = MapPresenter.GetPoints(mapControl.MapRoute);

								if (points.Any())
								{
									routes.Add(points);
								}
							}
						}
					}
				}

				var routeRanges = new List<RoutePoint>();
				for (var i = 0; i < routes.Count; i++)
				{
					// Colour follows position in routes, so day routes are red and linking routes
					// blue only while every search yielded points; a route that is missing shifts
					// the pattern.
					if (i % 2 == 0)
					{
						RouteCalculator.AddPolyline(this.mapControl.MapFigure, routes[i], Information.RGB(255, 0, 0));
					}
					else
					{
						RouteCalculator.AddPolyline(this.mapControl.MapFigure, routes[i], Information.RGB(0, 0, 255));
					}
					routeRanges.AddRange(routes[i]);
				}

				// routeRanges gathers every drawn point so the map can be centred on all routes
				// together.
				MapPresenter.SetCentering(mapControl.Map, routeRanges);
			}
			finally
			{
				_viewModel.IsWorking = false;
				Mouse.OverrideCursor = null;
			}
		}

		/// <summary>
		/// Break arrivals are counted in hours from the first schedule's departure time, falling
		/// back to its arrival and then to default. The offset grows by RestInterval for each point
		/// from GetMovingPoints. With RestInterval 4 and a 08:00 start, breaks arrive at 12:00,
		/// 16:00, 20:00 and so on. Once the offset reaches 24, the base time moves on a day and 24
		/// is subtracted, at most once per point.
		/// </summary>
		private void SetBreakPoint(AxAMSRCHV20 searcher, IEnumerable<RoutePoint> points, IEnumerable<Common.Schedule> schedules)
		{
			var first = schedules.First();
			var time = first.DepartureTime ?? first.ArrivalTime ?? default;
			var restInterval = _viewModel.RestInterval;
			var avgSpeed = _viewModel.AverageSpeed;

			foreach (var movingPoint in MapPresenter.GetMovingPoints(points, schedules, restInterval, avgSpeed))
			{
				string placeName = "";
				// The place name comes from the searcher at the break's coordinates and is trimmed
				// before use.
				searcher.GetPlaceNameByBearing(movingPoint.X, movingPoint.Y, ref placeName);
				if (restInterval >= 24)
				{
					time = time.AddDays(1);
					restInterval -= 24;
				}

				Common.Schedule schedule = new Common.Schedule
				{
					OperatedDate = time.Date,
					Place = placeName?.Trim(),
					Work = "休憩",
					ArrivalTime = time.AddHours(restInterval)
				};

				// The stop's length in minutes is taken from BreakTime.
				schedule.DepartureTime = schedule.ArrivalTime.GetValueOrDefault().AddMinutes(_viewModel.BreakTime);
				_viewModel.Instruction.Schedules.Add(schedule);
				restInterval += _viewModel.RestInterval;
			}

			// The schedules are re-sorted once, after all of the day's breaks have been appended.
			_viewModel.Instruction.SortSchedule();
		}
	}
}
