#!/usr/bin/python3
"""Writes the workbooks that STARTUP opens from the data path (beside CYVELIN.dll):
CalcPT.xlsx, CalcRT.xlsx, CalcGS.xlsx (sheets BaseData, CalcData, ParamData, Interface) and
LanvorixBase.xlsx (base data loaded by the GS worker). Plainest working form: one product table,
the engine rows, the parameters the workers read and a price sheet whose named cells compute price
and weight by formula. Needs python3-openpyxl (Debian). Run: /usr/bin/python3 make_workbooks.py"""
import os
from openpyxl import Workbook
from openpyxl.utils import get_column_letter
from openpyxl.workbook.defined_name import DefinedName

HERE = os.path.dirname(os.path.abspath(__file__))


def table(wb, name, header, rows):
    """A1 holds the address of the table; header in row 3, data below."""
    ws = wb.create_sheet(name)
    ws["A1"] = "A3:%s%d" % (get_column_letter(len(header)), 3 + len(rows))
    ws.append([])
    ws.append(header)
    for row in rows:
        ws.append(row)


def params(wb, values):
    ws = wb.create_sheet("ParamData")
    ws.append(["Key", "Value"])
    for key, value in values:
        ws.append([key, value])


def interface(wb, inputs, outputs, tables=()):
    """Named input cells in column B, formulas for the outputs below them."""
    ws = wb.create_sheet("Interface")
    ws.append(["Name", "Value"])
    row = 2
    for key, value in list(inputs) + list(outputs):
        ws.cell(row=row, column=1, value=key)
        ws.cell(row=row, column=2, value=value)
        wb.defined_names.append(DefinedName(key, attr_text="Interface!$B$%d" % row))
        row += 1
    for name, header, rows in tables:
        sheet = wb.create_sheet(name)
        sheet.append(header)
        for r in rows:
            sheet.append(r)


def calc_rows(rows):
    header = ["Fld%d" % i for i in range(1, 93)]
    out = []
    for fields in rows:
        line = [0.0] * 92
        for index, value in fields.items():
            line[index - 1] = value
        out.append(line)
    return header, out


REBATES = [("Rabatt%d" % i, 0) for i in range(1, 11)]


def calc_pt():
    wb = Workbook()
    wb.remove(wb.active)
    sizes = [400, 600, 800, 1000]
    table(wb, "BaseData",
          ["Region", "Exec", "NSize", "BTypF", "DimH", "DimD", "DimB1", "DimB2", "DimM1", "DimM2",
           "Dx2", "Dx3", "Dx4", "SplitB", "SplitS", "Split4Kg"],
          [["A", e, s, 1, round(s * 1.414), round(s * 1.414) + 60, 40, 40, 120, 100,
            2.2, 3.0, 4.2, 1800, 0, 500] for e in ("S", "F") for s in sizes])
    rows = []
    for product, dp in ((1, 100.0), (2, 80.0)):
        for s in sizes:
            rows.append({1: product, 4: s, 6: 3.0, 7: 600,
                         21: 0.15, 22: 10,
                         31: 2.0, 32: dp, 33: 1.3, 34: 28.0, 35: 0.15, 36: 1.5, 37: 1000, 38: 1.0, 39: 1.2, 40: 1})
    header, lines = calc_rows(rows)
    table(wb, "CalcData", header, lines)
    params(wb, [
        ("ExecutionTypes", "S;F"), ("Series", "V;W"), ("NominalSizes", "400;600;800;1000"),
        ("PlateDistances", "2;3;4"), ("VelocityLimit", "0.5;10"), ("PressureLimit", "5;500;50"),
        ("HumidityLimit", "0;100"), ("AirflowRatio", "0.5;2"), ("ChkBypassSize", "100;600"),
        ("ChkMaxDamperTemp", 60), ("ChkMaxSeriesTemp_S", "60;90"), ("ChkMaxSeriesTemp_F", "60;90"),
        ("AirflowRange", "200;50000"), ("MassflowRange", "240;60000"), ("DryBulbRange", "-40;60"),
        ("WetBulbRange", "-40;40"), ("HumidityRange", "0;30"),
        ("DiffPressDropRange_S", "-500;1500"), ("DiffPressDropRange_F", "-500;1000"),
        ("MaxLengthFlatSideWall", 1200), ("AddLengthFlatSideWall", 20), ("BlockLength", "200;3000"),
        ("ChkAmbientBaseMode", "0;1"), ("ChkNominalSizes", "0;400;600;800;1000"),
        ("ChkPlateDistances", "-;2;3;4"), ("ChkSeries", "0;1"), ("ChkDesign", "0;1;2"),
        ("ChkInstallation", "0;1;2;3"), ("ChkHClass", "0;1;2;3;4;5;6"), ("ChkBypassPosition", "0;1;2"),
        ("ChkDamper", "0;1"), ("ChkHAdapter", "0;1"), ("ChkCircDamper", "0;1;2"), ("ChkLeakTypes", "0;1"),
        ("ChkSplits", "0;1;2"), ("Chk4Block", "0;1"), ("ChkStrongPacking", "0;1"),
        ("CalcSelectFields", "1;4;5"), ("CalcSetFields", "4;6;7;8;9;10;11;14"), ("CalcCtrlDefault", "0"),
        ("BKEY_SERIES", "V;W"), ("BKEY_DESIGN", "K;F"), ("BKEY_LEAKT", "--;L1"), ("BKEY_INSTALL", "H;V;D;C"),
        ("BKEY_BPOSSF", "-;H"), ("BKEY_CWALL", "-;W"), ("BKEY_SPACK", "--;Q1"),
    ])
    interface(wb, REBATES + [("Region", 0), ("Exec", "S"), ("Serie", "V"), ("BType", "K"), ("Size", 600),
                             ("PDist", "3"), ("Blen", 600), ("BypTyp", "-"), ("BypLen", 0), ("OptL", "H"),
                             ("OptH", "-"), ("OptP", "--"), ("OptQ", "-"), ("Special", "-")],
              [("OutPriceIntern", "=ROUND((VLOOKUP(Size,Prices!$A$2:$D$5,2,FALSE)+VLOOKUP(Size,Prices!$A$2:$D$5,3,FALSE)*Blen/1000"
                                  "+BypLen*0.8+IF(Exec=\"F\",150,0))*IFERROR(VLOOKUP(Region,Zones!$A$2:$B$4,2,FALSE),1),2)"),
               ("OutPrice", "=ROUND(OutPriceIntern*(1-Rabatt1/100)*(1-Rabatt2/100),2)"),
               ("OutWeight", "=VLOOKUP(Size,Prices!$A$2:$D$5,4,FALSE)*Blen/1000+BypLen*0.05"),
               ("OutValuta", "EUR"), ("Version", "P01"),
               ("Rebate1", "=Rabatt1"), ("Rebate2", "=Rabatt2")],
              [("Prices", ["Size", "Base", "PerMetre", "KgPerMetre"],
                [[400, 420, 610, 38], [600, 560, 1150, 74], [800, 730, 1890, 126], [1000, 910, 2800, 192]]),
               ("Zones", ["Region", "Factor"], [[0, 1.0], [1, 1.0], [2, 1.12]])])
    wb.save(os.path.join(HERE, "CalcPT.xlsx"))


def calc_rt():
    wb = Workbook()
    wb.remove(wb.active)
    base = []
    for e in ("A", "E", "S"):
        for foil in (1.8, 2.0):
            base.append(["A", e, foil, 1, 1, 1, 1, 1, 1, 1, 1, 1, 2500, 2500, 4000, 5000, 60, 80, 5200, 5200, 5200, 5200])
    table(wb, "BaseData",
          ["Region", "Exec", "FoilH", "InstH", "CtrlRD", "InspI", "CasAXBX", "SealS1", "SealS2", "SealB1",
           "SealB2", "PurRN", "MaxSplt0", "MaxSplt1", "MaxSplt4", "MaxSplt8", "CasDx1", "CasDx2",
           "CasA1", "CasB1", "CasA2", "CasB2"], base)
    rows = []
    for product, moisture in ((1, 0.1), (2, 0.6), (3, 0.8)):
        for foil in (1.8, 2.0):
            dp = 40.0 if foil == 1.8 else 34.0
            rows.append({4: product, 5: 1, 6: 1000, 7: foil, 10: 1, 11: 1,
                         21: 0.05, 31: 10, 41: 10, 42: 20, 43: 30, 44: 40, 45: 50, 46: 1000, 47: 0.5,
                         51: 1, 52: dp, 53: 1, 54: moisture, 55: 0, 56: -0.05, 57: 0.9, 58: 1, 59: 1,
                         61: 1, 62: 0, 63: -0.02, 64: 0.8, 65: 0, 66: 1, 67: 0, 68: 80, 77: 1, 78: 0, 79: 0})
    header, lines = calc_rows(rows)
    table(wb, "CalcData", header, lines)
    params(wb, [
        ("ExecutionTypes", "A;E;S"), ("VelocityLimit", "1.5;5"), ("PressureLimit", "5;400;50"),
        ("HumidityLimit", "0;100"), ("AirflowRatio", "0.5;2"), ("RotationSpeed", "10;10;20"),
        ("FoilThickness", "0.07;0.07;0.07"), ("SizeStep", 50), ("SizeStepStandard", 50),
        ("DLimits_A", "500;2500"), ("DLimits_E", "500;2500"), ("DLimits_S", "500;2500"),
        ("FDist_A", "1.8;2"), ("FDist_E", "1.8;2"), ("FDist_S", "1.8;2"),
        ("RotorDepth", "200"), ("InspPortCheckVal", 100), ("DiaMin0", 500), ("DiaMin1", 500), ("DiaMin2", 1000),
        ("DiaMin4", 1000), ("DiaMin8", 1500), ("Casing_Limit_A", "1000;2000;3000"), ("Casing_Limit_B", "1000;2000;3000"),
        ("AirflowRange", "200;100000"), ("MassflowRange", "240;120000"), ("DryBulbRange", "-40;60"),
        ("WetBulbRange", "-40;40"), ("HumidityRange", "0;30"), ("DiffPressDropRange", "-500;1500"),
        ("ChkAmbientBaseMode", "0;1"), ("ChkDriveType", "0;1;2;3"), ("ChkDriveExecution", "0;1;2;3"),
        ("ChkControlUExecution", "0;1;2"), ("ChkControlUAssembling", "0;1"), ("ChkControlPanel", "0;1;2"),
        ("ChkMotionDetection", "0;1"), ("ChkHClass", "0;1;2;3;4;5;6"), ("ChkInstallation", "0;1000;1100;2000;2100"),
        ("ChkCasingExecution", "0;1;2"), ("ChkFDist_Common", "0;1.8;2"), ("ChkFDist_A", "0;1.8;2"),
        ("ChkFDist_E", "0;1.8;2"), ("ChkFDist_S", "0;1.8;2"), ("ChkDeliveryParts", "0;1;4;8"),
        ("ChkShaftPosX", "0;5000"), ("ChkShaftPosY", "0;5000"), ("ChkSealingSystem", "0;1;2;3"),
        ("ChkPurgeSector", "0;1;2"), ("ChkInspectionPort", "0;1"),
        ("CalcSelectFields", "4;7"), ("CalcSetFields", "4;6;7"), ("CalcCtrlDefault", "0"),
        ("BKEY_INSTALL", "-;H;V"), ("BKEY_INSTDIR", "-;L;R"), ("BKEY_SEALSYS", "-;S;B;B"),
        ("BKEY_DRIVETYP", "-;A;Y;E"), ("BKEY_DRIVEEXEC", "-;S;G;C"), ("BKEY_CTRLASS", "--;B2;B1;B0"),
        ("BKEY_CTRLEXEC", "-;S;O"), ("BKEY_CTRLPAN", "-;B;O"), ("BKEY_SPEETCTRL", "-;R"),
        ("BKEY_PURGE", "PN;PR;PL;P-"), ("BKEY_INSPECTION", "-;I"), ("BKEY_CASEXEC", "-;C;K"),
    ])
    interface(wb, REBATES + [("Region", 0), ("Exec", "A"), ("Install", "-"), ("BType", 1), ("FoilH", 1.8),
                             ("RotD", 1000), ("CasA", 0), ("CasB", 0), ("DriveT", "-"), ("DriveE", "-"),
                             ("CtrlT", "-"), ("CtrlE", "-"), ("CtrlB", "-"), ("PurgeT", "-"), ("InspI", "-"),
                             ("CasE", "-"), ("Special", "-"), ("CasAXBX", "-"), ("CtrlR", "-"), ("SealT", "-")],
              [("OutPriceIntern", "=ROUND((650+0.0011*RotD^2+IF(Exec=\"S\",0.0004*RotD^2,0)+IF(Exec=\"E\",0.0002*RotD^2,0)"
                                  "+IF(CasE=\"-\",0,0.25*(CasA+CasB)))*IFERROR(VLOOKUP(Region,Zones!$A$2:$B$4,2,FALSE),1),2)"),
               ("OutPrice", "=ROUND(OutPriceIntern*(1-Rabatt1/100)*(1-Rabatt2/100),2)"),
               ("OutWeight", "=ROUND(0.000032*RotD^2*2/FoilH+25,1)"),
               ("OutDepth", "=IF(CasE=\"-\",200,360)"),
               ("MotPower", "=IF(RotD<1500,180,370)"), ("CtrlPower", "=IF(CtrlE=\"-\",0,50)"),
               ("OutValuta", "EUR"), ("Version", "R01"),
               ("Rebate1", "=Rabatt1"), ("Rebate2", "=Rabatt2")],
              [("Zones", ["Region", "Factor"], [[0, 1.0], [1, 1.0], [2, 1.12]])])
    wb.save(os.path.join(HERE, "CalcRT.xlsx"))


def calc_gs():
    wb = Workbook()
    wb.remove(wb.active)
    table(wb, "BaseData", ["Region", "Exec", "NSize", "DimH"], [["A", "G", 600, 850]])
    header, lines = calc_rows([{1: 4, 4: 600}])
    table(wb, "CalcData", header, lines)
    params(wb, [("ExecutionTypes", "G"), ("CalcSelectFields", "1;4")])
    ws = wb.create_sheet("Interface")
    # Fixed cells read by PriceBuilder.GetPriceAndWeightGS: inputs D6..D27, weight D31, price D32.
    ws["D31"] = "=ROUND(D18*0.1+D20*0.02,1)"
    ws["D32"] = "=ROUND(500+D18*0.9,2)"
    wb.save(os.path.join(HERE, "CalcGS.xlsx"))


def lanvorix_base():
    wb = Workbook()
    wb.remove(wb.active)
    table(wb, "BaseData", ["Region", "Exec", "NSize"], [["A", "G", 600]])
    wb.save(os.path.join(HERE, "LanvorixBase.xlsx"))


if __name__ == "__main__":
    calc_pt()
    calc_rt()
    calc_gs()
    lanvorix_base()
