-- Sanction data of the demo proposal 1 as its scrutiny gives it ("as per drawing", clsEnums.enPlotDetails.PD_Drawing = 1):
-- the plot, one building with one basement, its residential use, two floors and a flat.
INSERT INTO B_SanctionPlots (PlotID, ProposalId, PlotDetailsType, PlotUse, PlotSubUse, GrossPlotArea, NetPlotArea, BalancePlotArea,
    Average_PlotWidth, Average_PlotDepth, TotalCoverage, PROP_FSI, Perm_FSI, Consume_FSI, PROP_BUA, Total_BasementArea, TotalParkingArea) VALUES
    (1201, 1, 1, 1, 102, 500, 480, 20, 20, 25, 240, 1.2, 1.5, 1.2, 576, 200, 150);
INSERT INTO B_SanctionBuildings (BuildingId, PlotId, Name, BuildingType, BuildingHeight, NoOfBasement, PWorkName, FrontMargin, RearMargin,
    Side1Margin, Side2Margin, DeleteStatus, No_Of_Pworks) VALUES
    (1201, 1201, 'Wing A', '1', 12.5, 1, 'Wing A Works', '4.5', '3', '3', '3', 0, 1);
INSERT INTO B_SanctionBuildingUse (BuildingUseId, BuildingId, BuildingUse, BuildingSubUse) VALUES (1201, 1201, 1, 102);
INSERT INTO B_SanctionFloors (FloorId, BuildingId, BuildingUseId, FloorName, SlabArea, FloorHeight, DeleteStatus) VALUES
    (1201, 1201, 1201, 'BASEMENT FLOOR', 200, 3, 0),
    (1202, 1201, 1201, 'GROUND FLOOR', 240, 3.2, 0);
INSERT INTO B_SanctionUnits (UnitId, FloorId, Name, Type, Carpet_Area, DeleteStatus) VALUES (1201, 1202, 'Flat 101', 1, 85, 0);
