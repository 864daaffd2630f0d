// Stand-in for the native Windows library dausupport.dll (see README): only the entry points that
// RenteZa calls. drCalcola evaluates an arithmetic expression, the drBool* calls hand union and
// difference on to the Clipper library (Debian's libpolyclipping), drOffsetVettore offsets a
// closed outline. Built as libdausupport.so, which Mono loads for "dausupport.dll".
#include <polyclipping/clipper.hpp>
#include <algorithm>
#include <cctype>
#include <cmath>
#include <cstdlib>
#include <string>
#include <vector>

using namespace ClipperLib;

struct PointF { float X, Y; };

// ---- drCalcola: numbers with '.', + - * /, parentheses, unary minus; anything else gives 0.
namespace {
struct Parser {
    const char* s; bool ok = true;
    void ws() { while (*s == ' ' || *s == '\t') s++; }
    double primary() {
        ws();
        if (*s == '-') { s++; return -primary(); }
        if (*s == '+') { s++; return primary(); }
        if (*s == '(') {
            s++; double v = sum(); ws();
            if (*s == ')') s++; else ok = false;
            return v;
        }
        const char* st = s;
        while (isdigit((unsigned char)*s)) s++;
        if (*s == '.') { s++; while (isdigit((unsigned char)*s)) s++; }
        if (s == st || (s == st + 1 && *st == '.')) { ok = false; return 0; }
        return strtod(std::string(st, s).c_str(), nullptr);
    }
    double product() {
        double v = primary();
        for (;;) {
            ws();
            if (*s == '*') { s++; v *= primary(); }
            else if (*s == '/') { s++; v /= primary(); }
            else return v;
        }
    }
    double sum() {
        double v = product();
        for (;;) {
            ws();
            if (*s == '+') { s++; v += product(); }
            else if (*s == '-') { s++; v -= product(); }
            else return v;
        }
    }
};
}

extern "C" double drCalcola(char* value) {
    if (!value) return 0;
    Parser p{value};
    double v = p.sum();
    p.ws();
    if (!p.ok || *p.s != 0 || !std::isfinite(v)) return 0;
    return v;
}

// ---- booleans
namespace {
const double kScale = 10000.0;
std::vector<Path> gLines;                 // outlines made by drCreaPLinea, by id
std::vector<std::pair<int, int>> gAdded;  // (id, 0 positive / 1 negative)
std::vector<std::vector<Path>> gAreas;    // result: per area the outer outline, then its holes

void collect(const PolyNode* node) {
    for (const PolyNode* outer : node->Childs) {
        std::vector<Path> area{outer->Contour};
        for (const PolyNode* hole : outer->Childs) {
            area.push_back(hole->Contour);
            collect(hole);
        }
        gAreas.push_back(area);
    }
}
}

extern "C" void drBoolInit() { gLines.clear(); gAdded.clear(); gAreas.clear(); }
extern "C" void drBoolClear() { drBoolInit(); }

extern "C" int drCreaPLinea(int cnt, const PointF* p) {
    Path path;
    for (int i = 0; i < cnt; i++)
        path.push_back(IntPoint((cInt)llround(p[i].X * kScale), (cInt)llround(p[i].Y * kScale)));
    gLines.push_back(path);
    return (int)gLines.size() - 1;
}

extern "C" void drBoolAggiungiPLinea(int id, int posNeg) { gAdded.push_back({id, posNeg}); }

// Union of the positive outlines, less the negative ones; returns the number of result areas.
extern "C" int drBoolEsegui(float tolerance) {
    gAreas.clear();
    Clipper c;
    bool anyNeg = false;
    for (auto& a : gAdded) {
        if (a.first < 0 || a.first >= (int)gLines.size()) continue;
        Path path = gLines[a.first];
        if (!Orientation(path)) ReversePath(path);
        c.AddPath(path, a.second ? ptClip : ptSubject, true);
        anyNeg = anyNeg || a.second;
    }
    PolyTree tree;
    c.Execute(anyNeg ? ctDifference : ctUnion, tree, pftNonZero, pftNonZero);
    (void)tolerance;
    collect(&tree);
    return (int)gAreas.size();
}

extern "C" int drGetNPlines(int area) {
    return area >= 0 && area < (int)gAreas.size() ? (int)gAreas[area].size() : 0;
}

static const Path* outline(int area, int pli) {
    if (pli < 0 || pli >= drGetNPlines(area)) return nullptr;
    return &gAreas[area][pli];
}

extern "C" int drGetNPunti(int area, int pli, float* x1, float* y1, float* x2, float* y2) {
    const Path* p = outline(area, pli);
    if (!p || p->empty()) return 0;
    cInt l = (*p)[0].X, t = (*p)[0].Y, r = l, b = t;
    for (const IntPoint& q : *p) { l = std::min(l, q.X); t = std::min(t, q.Y); r = std::max(r, q.X); b = std::max(b, q.Y); }
    *x1 = (float)(l / kScale); *y1 = (float)(t / kScale);
    *x2 = (float)(r / kScale); *y2 = (float)(b / kScale);
    return (int)p->size();
}

extern "C" int drGetPunti(int area, int pli, PointF* out) {
    const Path* p = outline(area, pli);
    if (!p) return 0;
    for (size_t i = 0; i < p->size(); i++) {
        out[i].X = (float)((*p)[i].X / kScale);
        out[i].Y = (float)((*p)[i].Y / kScale);
    }
    return (int)p->size();
}

// ---- drOffsetVettore: each side moves by the distance, corners where the moved sides meet; the
// same point count, written back in place. A negative value grows the outline.
extern "C" int drOffsetVettore(int np, PointF* p, float offval) {
    if (np < 3 || !p) return 0;
    double area = 0;
    for (int i = 0; i < np; i++) {
        const PointF& a = p[i]; const PointF& b = p[(i + 1) % np];
        area += (double)a.X * b.Y - (double)b.X * a.Y;
    }
    double grow = -offval * (area > 0 ? 1 : -1);
    std::vector<double> nx(np), ny(np);
    for (int i = 0; i < np; i++) {
        double dx = p[(i + 1) % np].X - p[i].X, dy = p[(i + 1) % np].Y - p[i].Y;
        double len = std::hypot(dx, dy);
        if (len == 0) { nx[i] = i ? nx[i - 1] : 0; ny[i] = i ? ny[i - 1] : 0; continue; }
        nx[i] = dy / len; ny[i] = -dx / len;
    }
    std::vector<PointF> res(np);
    for (int i = 0; i < np; i++) {
        int k = (i + np - 1) % np;
        // side k ends at p[i], side i starts there: meet the two moved sides
        double ax = p[k].X + nx[k] * grow, ay = p[k].Y + ny[k] * grow;
        double bx = p[i].X + nx[i] * grow, by = p[i].Y + ny[i] * grow;
        double d1x = p[i].X - p[k].X, d1y = p[i].Y - p[k].Y;
        double d2x = p[(i + 1) % np].X - p[i].X, d2y = p[(i + 1) % np].Y - p[i].Y;
        double den = d1x * d2y - d1y * d2x;
        if (std::fabs(den) < 1e-12) { res[i].X = (float)bx; res[i].Y = (float)by; continue; }
        double t = ((bx - ax) * d2y - (by - ay) * d2x) / den;
        res[i].X = (float)(ax + d1x * t); res[i].Y = (float)(ay + d1y * t);
    }
    for (int i = 0; i < np; i++) p[i] = res[i];
    return np;
}
